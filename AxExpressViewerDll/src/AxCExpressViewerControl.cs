/*
 * Turns the viewer's COM notifications into .NET events on a Windows Forms host. When AxHost has
 * created the ActiveX object, CreateSink builds an AxCExpressViewerControlEventMulticaster bound
 * to this control and connects it to the object's IAdViewerEvents connection point; DetachSink
 * later disconnects it. Each notification then reaches one of the internal RaiseOnOn methods,
 * which fire the matching public event with the sender and event object the multicaster hands
 * over. The connection cookie is the only state the two sink methods share. The raise methods
 * never look at it, so a multicaster built by hand can drive the events with no ActiveX object at
 * all.
 */
using System.Windows.Forms;
using ExpressViewerDll;

namespace AxExpressViewerDll
{
    /// <summary>
    /// Windows Forms wrapper of the DWF viewer control. The viewer's notifications reach the
    /// multicaster that CreateSink connects, and come out here as .NET events, with this control
    /// as the sender.
    /// </summary>
    public class AxCExpressViewerControl : AxHost
    {
        /// <summary>
        /// CreateSink replaces this on each call and DetachSink leaves it set, so it refers to the
        /// most recently built sink.
        /// </summary>
        private AxCExpressViewerControlEventMulticaster eventMulticaster;
        /// <summary>
        /// This is null until CreateSink connects and null again after DetachSink. The check on it
        /// makes DetachSink do nothing when there is no connection or when it is called twice.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// AxHost receives the class id of the ActiveX control it will create.
        /// </summary>
        public AxCExpressViewerControl() : base("a662da7e-ccb7-4743-b71a-d817f6d575df")
        {
        }

        /// <summary>
        /// Each event's name equals an IAdViewerEvents method name; the tests pair notifications
        /// with events by that name and expect the event object to have fields named after the
        /// notification's parameters.
        /// </summary>
        public event IAdViewerEvents_OnBeginDrawEventHandler OnBeginDraw;
        public event IAdViewerEvents_OnEndDrawEventHandler OnEndDraw;
        /// <summary>
        /// The new modifier is needed because Control declares protected virtual OnMouseMove,
        /// OnKeyDown, OnKeyUp and OnMouseWheel methods. In this class and its subclasses those
        /// names now mean the events, so the base methods are reachable only through base. The
        /// inherited MouseMove, KeyDown, KeyUp and MouseWheel events are separate, and none of the
        /// methods here raises them.
        /// </summary>
        public new event IAdViewerEvents_OnMouseMoveEventHandler OnMouseMove;
        public event IAdViewerEvents_OnLButtonDownEventHandler OnLButtonDown;
        public event IAdViewerEvents_OnLButtonUpEventHandler OnLButtonUp;
        public event IAdViewerEvents_OnLButtonDblClickEventHandler OnLButtonDblClick;
        public event IAdViewerEvents_OnMButtonDownEventHandler OnMButtonDown;
        public event IAdViewerEvents_OnMButtonUpEventHandler OnMButtonUp;
        public event IAdViewerEvents_OnMButtonDblClickEventHandler OnMButtonDblClick;
        public event IAdViewerEvents_OnRButtonDownEventHandler OnRButtonDown;
        public event IAdViewerEvents_OnRButtonUpEventHandler OnRButtonUp;
        public event IAdViewerEvents_OnRButtonDblClickEventHandler OnRButtonDblClick;
        public new event IAdViewerEvents_OnMouseWheelEventHandler OnMouseWheel;
        public event IAdViewerEvents_OnExecuteURLEventHandler OnExecuteURL;
        public event IAdViewerEvents_OnOverURLEventHandler OnOverURL;
        public event IAdViewerEvents_OnLeaveURLEventHandler OnLeaveURL;
        public new event IAdViewerEvents_OnKeyDownEventHandler OnKeyDown;
        public new event IAdViewerEvents_OnKeyUpEventHandler OnKeyUp;
        public event IAdViewerEvents_OnOverObjectEventHandler OnOverObject;
        public event IAdViewerEvents_OnLeaveObjectEventHandler OnLeaveObject;
        public event IAdViewerEvents_OnSelectObjectEventHandler OnSelectObject;
        public event IAdViewerEvents_OnBeginLoadItemEventHandler OnBeginLoadItem;
        public event IAdViewerEvents_OnEndLoadItemEventHandler OnEndLoadItem;
        public event IAdViewerEvents_OnShowUiItemEventHandler OnShowUiItem;
        public event IAdViewerEvents_OnUpdateUiItemEventHandler OnUpdateUiItem;
        public event IAdViewerEvents_OnCommandEventHandler OnCommand;
        public event IAdViewerEvents_OnInitLoadItemEventHandler OnInitLoadItem;
        public event IAdViewerEvents_OnUnloadItemEventHandler OnUnloadItem;
        public event IAdViewerEvents_OnEventGroupEventHandler OnEventGroup;
        public event IAdViewerEvents_OnExecuteCommandExEventHandler OnExecuteCommandEx;
        public event IAdViewerEvents_OnOverObjectExEventHandler OnOverObjectEx;
        public event IAdViewerEvents_OnLeaveObjectExEventHandler OnLeaveObjectEx;
        public event IAdViewerEvents_OnSelectObjectExEventHandler OnSelectObjectEx;
        public event IAdViewerEvents_OnInternalEventGroupEventHandler OnInternalEventGroup;

        /// <summary>
        /// GetOcx returns the live ActiveX object only once AxHost has created it, which is why the
        /// connection is made here. The three-argument ConnectionPointCookie constructor throws if
        /// it cannot connect; the cookie then keeps its old value, but eventMulticaster has already
        /// been replaced.
        /// </summary>
        protected override void CreateSink()
        {
            eventMulticaster = new AxCExpressViewerControlEventMulticaster(this);
            cookie = new AxHost.ConnectionPointCookie(GetOcx(), eventMulticaster, typeof(IAdViewerEvents));
        }

        /// <summary>
        /// Disconnecting here stops the viewer from calling into this control's sink once AxHost
        /// detaches the object.
        /// </summary>
        protected override void DetachSink()
        {
            if (cookie != null)
            {
                // Disconnect ends the advise on the connection point. Setting the cookie to null
                // afterwards stops a second DetachSink from disconnecting again.
                cookie.Disconnect();
                cookie = null;
            }
        }

        /// <summary>
        /// The sender is forwarded exactly as received; the tests require the multicaster to pass
        /// this control. The event field is read once by ?., so with no subscribers nothing happens
        /// and no exception is thrown, which NotificationsWithNoHandlerDoNothing checks for every
        /// notification.
        /// </summary>
        internal void RaiseOnOnBeginDraw(object sender, IAdViewerEvents_OnBeginDrawEvent e)
        {
            OnBeginDraw?.Invoke(sender, e);
        }

        internal void RaiseOnOnEndDraw(object sender, IAdViewerEvents_OnEndDrawEvent e)
        {
            OnEndDraw?.Invoke(sender, e);
        }

        internal void RaiseOnOnMouseMove(object sender, IAdViewerEvents_OnMouseMoveEvent e)
        {
            // Handlers run on the calling thread in the order they were added. An exception from
            // one skips the rest and goes back to the multicaster's caller.
            OnMouseMove?.Invoke(sender, e);
        }

        internal void RaiseOnOnLButtonDown(object sender, IAdViewerEvents_OnLButtonDownEvent e)
        {
            OnLButtonDown?.Invoke(sender, e);
        }

        internal void RaiseOnOnLButtonUp(object sender, IAdViewerEvents_OnLButtonUpEvent e)
        {
            OnLButtonUp?.Invoke(sender, e);
        }

        internal void RaiseOnOnLButtonDblClick(object sender, IAdViewerEvents_OnLButtonDblClickEvent e)
        {
            OnLButtonDblClick?.Invoke(sender, e);
        }

        internal void RaiseOnOnMButtonDown(object sender, IAdViewerEvents_OnMButtonDownEvent e)
        {
            OnMButtonDown?.Invoke(sender, e);
        }

        internal void RaiseOnOnMButtonUp(object sender, IAdViewerEvents_OnMButtonUpEvent e)
        {
            OnMButtonUp?.Invoke(sender, e);
        }

        internal void RaiseOnOnMButtonDblClick(object sender, IAdViewerEvents_OnMButtonDblClickEvent e)
        {
            OnMButtonDblClick?.Invoke(sender, e);
        }

        internal void RaiseOnOnRButtonDown(object sender, IAdViewerEvents_OnRButtonDownEvent e)
        {
            OnRButtonDown?.Invoke(sender, e);
        }

        internal void RaiseOnOnRButtonUp(object sender, IAdViewerEvents_OnRButtonUpEvent e)
        {
            OnRButtonUp?.Invoke(sender, e);
        }

        internal void RaiseOnOnRButtonDblClick(object sender, IAdViewerEvents_OnRButtonDblClickEvent e)
        {
            OnRButtonDblClick?.Invoke(sender, e);
        }

        internal void RaiseOnOnMouseWheel(object sender, IAdViewerEvents_OnMouseWheelEvent e)
        {
            OnMouseWheel?.Invoke(sender, e);
        }

        internal void RaiseOnOnExecuteURL(object sender, IAdViewerEvents_OnExecuteURLEvent e)
        {
            OnExecuteURL?.Invoke(sender, e);
        }

        internal void RaiseOnOnOverURL(object sender, IAdViewerEvents_OnOverURLEvent e)
        {
            OnOverURL?.Invoke(sender, e);
        }

        internal void RaiseOnOnLeaveURL(object sender, IAdViewerEvents_OnLeaveURLEvent e)
        {
            OnLeaveURL?.Invoke(sender, e);
        }

        internal void RaiseOnOnKeyDown(object sender, IAdViewerEvents_OnKeyDownEvent e)
        {
            // This is the viewer's key event, not Control.KeyDown; a handler added to one never
            // sees the other.
            OnKeyDown?.Invoke(sender, e);
        }

        internal void RaiseOnOnKeyUp(object sender, IAdViewerEvents_OnKeyUpEvent e)
        {
            OnKeyUp?.Invoke(sender, e);
        }

        internal void RaiseOnOnOverObject(object sender, IAdViewerEvents_OnOverObjectEvent e)
        {
            OnOverObject?.Invoke(sender, e);
        }

        internal void RaiseOnOnLeaveObject(object sender, IAdViewerEvents_OnLeaveObjectEvent e)
        {
            OnLeaveObject?.Invoke(sender, e);
        }

        internal void RaiseOnOnSelectObject(object sender, IAdViewerEvents_OnSelectObjectEvent e)
        {
            OnSelectObject?.Invoke(sender, e);
        }

        internal void RaiseOnOnBeginLoadItem(object sender, IAdViewerEvents_OnBeginLoadItemEvent e)
        {
            OnBeginLoadItem?.Invoke(sender, e);
        }

        internal void RaiseOnOnEndLoadItem(object sender, IAdViewerEvents_OnEndLoadItemEvent e)
        {
            OnEndLoadItem?.Invoke(sender, e);
        }

        internal void RaiseOnOnShowUiItem(object sender, IAdViewerEvents_OnShowUiItemEvent e)
        {
            OnShowUiItem?.Invoke(sender, e);
        }

        internal void RaiseOnOnUpdateUiItem(object sender, IAdViewerEvents_OnUpdateUiItemEvent e)
        {
            OnUpdateUiItem?.Invoke(sender, e);
        }

        internal void RaiseOnOnCommand(object sender, IAdViewerEvents_OnCommandEvent e)
        {
            OnCommand?.Invoke(sender, e);
        }

        internal void RaiseOnOnInitLoadItem(object sender, IAdViewerEvents_OnInitLoadItemEvent e)
        {
            OnInitLoadItem?.Invoke(sender, e);
        }

        internal void RaiseOnOnUnloadItem(object sender, IAdViewerEvents_OnUnloadItemEvent e)
        {
            OnUnloadItem?.Invoke(sender, e);
        }

        internal void RaiseOnOnEventGroup(object sender, IAdViewerEvents_OnEventGroupEvent e)
        {
            OnEventGroup?.Invoke(sender, e);
        }

        internal void RaiseOnOnExecuteCommandEx(object sender, IAdViewerEvents_OnExecuteCommandExEvent e)
        {
            OnExecuteCommandEx?.Invoke(sender, e);
        }

        internal void RaiseOnOnOverObjectEx(object sender, IAdViewerEvents_OnOverObjectExEvent e)
        {
            OnOverObjectEx?.Invoke(sender, e);
        }

        internal void RaiseOnOnLeaveObjectEx(object sender, IAdViewerEvents_OnLeaveObjectExEvent e)
        {
            OnLeaveObjectEx?.Invoke(sender, e);
        }

        internal void RaiseOnOnSelectObjectEx(object sender, IAdViewerEvents_OnSelectObjectExEvent e)
        {
            // The multicaster may pass an event object whose handled value a handler is meant to
            // set. This method returns nothing, so any change is visible only through that same
            // object.
            OnSelectObjectEx?.Invoke(sender, e);
        }

        /// <summary>
        /// A notification added to IAdViewerEvents also needs an event and a raise method here.
        /// Without them the theory finds no event to record and fails on Assert.Single.
        /// </summary>
        internal void RaiseOnOnInternalEventGroup(object sender, IAdViewerEvents_OnInternalEventGroupEvent e)
        {
            OnInternalEventGroup?.Invoke(sender, e);
        }
    }
}
