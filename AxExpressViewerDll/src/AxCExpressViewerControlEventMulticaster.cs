/*
 * Receives callbacks through the IAdViewerEvents interface and turns each one into a call on an
 * owning AxCExpressViewerControl. Each interface method copies its arguments, in the same order,
 * into a new object of the matching IAdViewerEvents_...Event class. It then passes that object,
 * with the control itself as sender, to the control's RaiseOnOn method for the same event name.
 * The control reference is the only state; the constructor sets it and every callback uses it.
 * Nothing is read back from the argument object after that call, so a handler that reassigns one
 * of its fields does not change anything the interface caller sees.
 */
using System.Runtime.InteropServices;
using ExpressViewerDll;

namespace AxExpressViewerDll
{
    /// <summary>
    /// ClassInterfaceType.None stops COM from generating a class interface for this type, so COM
    /// clients reach it only through the interfaces it implements, here IAdViewerEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxCExpressViewerControlEventMulticaster : IAdViewerEvents
    {
        /// <summary>
        /// Control that receives every forwarded callback. It is also passed as the sender, so
        /// handlers see the control rather than this multicaster. The field is not readonly, but
        /// nothing here changes it after construction.
        /// </summary>
        private AxCExpressViewerControl parent;

        /// <summary>
        /// No null check is made, so construction with null succeeds, and the first callback then
        /// throws NullReferenceException when it calls into the parent.
        /// </summary>
        public AxCExpressViewerControlEventMulticaster(AxCExpressViewerControl parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Virtual like every callback here, so a subclass can override it to filter or change a
        /// callback before forwarding it, or instead of forwarding it. nReason and pRect are passed
        /// on unchanged, and pRect stays an untyped object.
        /// </summary>
        public virtual void OnBeginDraw(int nReason, object pRect)
        {
            IAdViewerEvents_OnBeginDrawEvent e = new IAdViewerEvents_OnBeginDrawEvent(nReason, pRect);
            parent.RaiseOnOnBeginDraw(parent, e);
        }

        public virtual void OnEndDraw(int nReason, object vResult)
        {
            IAdViewerEvents_OnEndDrawEvent e = new IAdViewerEvents_OnEndDrawEvent(nReason, vResult);
            parent.RaiseOnOnEndDraw(parent, e);
        }

        /// <summary>
        /// Unlike the button callbacks, this one carries nButtons ahead of the coordinates, and the
        /// argument object keeps that same order.
        /// </summary>
        public virtual void OnMouseMove(int nButtons, int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnMouseMoveEvent e = new IAdViewerEvents_OnMouseMoveEvent(nButtons, nX, nY, pHandled);
            parent.RaiseOnOnMouseMove(parent, e);
        }

        public virtual void OnLButtonDown(int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnLButtonDownEvent e = new IAdViewerEvents_OnLButtonDownEvent(nX, nY, pHandled);
            parent.RaiseOnOnLButtonDown(parent, e);
        }

        public virtual void OnLButtonUp(int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnLButtonUpEvent e = new IAdViewerEvents_OnLButtonUpEvent(nX, nY, pHandled);
            parent.RaiseOnOnLButtonUp(parent, e);
        }

        public virtual void OnLButtonDblClick(int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnLButtonDblClickEvent e = new IAdViewerEvents_OnLButtonDblClickEvent(nX, nY, pHandled);
            parent.RaiseOnOnLButtonDblClick(parent, e);
        }

        public virtual void OnMButtonDown(int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnMButtonDownEvent e = new IAdViewerEvents_OnMButtonDownEvent(nX, nY, pHandled);
            parent.RaiseOnOnMButtonDown(parent, e);
        }

        public virtual void OnMButtonUp(int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnMButtonUpEvent e = new IAdViewerEvents_OnMButtonUpEvent(nX, nY, pHandled);
            parent.RaiseOnOnMButtonUp(parent, e);
        }

        public virtual void OnMButtonDblClick(int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnMButtonDblClickEvent e = new IAdViewerEvents_OnMButtonDblClickEvent(nX, nY, pHandled);
            parent.RaiseOnOnMButtonDblClick(parent, e);
        }

        public virtual void OnRButtonDown(int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnRButtonDownEvent e = new IAdViewerEvents_OnRButtonDownEvent(nX, nY, pHandled);
            parent.RaiseOnOnRButtonDown(parent, e);
        }

        public virtual void OnRButtonUp(int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnRButtonUpEvent e = new IAdViewerEvents_OnRButtonUpEvent(nX, nY, pHandled);
            parent.RaiseOnOnRButtonUp(parent, e);
        }

        public virtual void OnRButtonDblClick(int nX, int nY, object pHandled)
        {
            IAdViewerEvents_OnRButtonDblClickEvent e = new IAdViewerEvents_OnRButtonDblClickEvent(nX, nY, pHandled);
            parent.RaiseOnOnRButtonDblClick(parent, e);
        }

        /// <summary>
        /// nWheeldelta is stored as received, with no scaling or sign change, between the
        /// coordinates and pHandled.
        /// </summary>
        public virtual void OnMouseWheel(int nX, int nY, int nWheeldelta, object pHandled)
        {
            IAdViewerEvents_OnMouseWheelEvent e = new IAdViewerEvents_OnMouseWheelEvent(nX, nY, nWheeldelta, pHandled);
            parent.RaiseOnOnMouseWheel(parent, e);
        }

        /// <summary>
        /// The link object and nIndex are passed on as received, and no lookup of the link is made
        /// here.
        /// </summary>
        public virtual void OnExecuteURL(object pIAdPageLink, int nIndex, object pHandled)
        {
            IAdViewerEvents_OnExecuteURLEvent e = new IAdViewerEvents_OnExecuteURLEvent(pIAdPageLink, nIndex, pHandled);
            parent.RaiseOnOnExecuteURL(parent, e);
        }

        public virtual void OnOverURL(int nX, int nY, object pLink, object pHandled)
        {
            IAdViewerEvents_OnOverURLEvent e = new IAdViewerEvents_OnOverURLEvent(nX, nY, pLink, pHandled);
            parent.RaiseOnOnOverURL(parent, e);
        }

        /// <summary>
        /// Takes no pHandled argument, so its argument object carries only the position and the
        /// link.
        /// </summary>
        public virtual void OnLeaveURL(int nX, int nY, object pLink)
        {
            IAdViewerEvents_OnLeaveURLEvent e = new IAdViewerEvents_OnLeaveURLEvent(nX, nY, pLink);
            parent.RaiseOnOnLeaveURL(parent, e);
        }

        /// <summary>
        /// wChar is passed on as an int, with no conversion to a char or key type.
        /// </summary>
        public virtual void OnKeyDown(int wChar, object pHandled)
        {
            IAdViewerEvents_OnKeyDownEvent e = new IAdViewerEvents_OnKeyDownEvent(wChar, pHandled);
            parent.RaiseOnOnKeyDown(parent, e);
        }

        public virtual void OnKeyUp(int wChar, object pHandled)
        {
            IAdViewerEvents_OnKeyUpEvent e = new IAdViewerEvents_OnKeyUpEvent(wChar, pHandled);
            parent.RaiseOnOnKeyUp(parent, e);
        }

        public virtual void OnOverObject(object pIAdPageObjectNode, object pHandled)
        {
            IAdViewerEvents_OnOverObjectEvent e = new IAdViewerEvents_OnOverObjectEvent(pIAdPageObjectNode, pHandled);
            parent.RaiseOnOnOverObject(parent, e);
        }

        public virtual void OnLeaveObject(object pIAdPageObjectNode)
        {
            IAdViewerEvents_OnLeaveObjectEvent e = new IAdViewerEvents_OnLeaveObjectEvent(pIAdPageObjectNode);
            parent.RaiseOnOnLeaveObject(parent, e);
        }

        public virtual void OnSelectObject(object pIAdPageObjectNode, object pHandled)
        {
            IAdViewerEvents_OnSelectObjectEvent e = new IAdViewerEvents_OnSelectObjectEvent(pIAdPageObjectNode, pHandled);
            parent.RaiseOnOnSelectObject(parent, e);
        }

        /// <summary>
        /// The item type string is forwarded as received, whether null or empty, because no check
        /// is made.
        /// </summary>
        public virtual void OnBeginLoadItem(string bstrItemType, object vData)
        {
            IAdViewerEvents_OnBeginLoadItemEvent e = new IAdViewerEvents_OnBeginLoadItemEvent(bstrItemType, vData);
            parent.RaiseOnOnBeginLoadItem(parent, e);
        }

        /// <summary>
        /// The string parameter here is an item name rather than an item type, and it lands in the
        /// bstrItemName field.
        /// </summary>
        public virtual void OnEndLoadItem(string bstrItemName, object vData, object vResult)
        {
            IAdViewerEvents_OnEndLoadItemEvent e = new IAdViewerEvents_OnEndLoadItemEvent(bstrItemName, vData, vResult);
            parent.RaiseOnOnEndLoadItem(parent, e);
        }

        public virtual void OnShowUiItem(string bstrItemName, object vState, object vData, object pHandled)
        {
            IAdViewerEvents_OnShowUiItemEvent e = new IAdViewerEvents_OnShowUiItemEvent(bstrItemName, vState, vData, pHandled);
            parent.RaiseOnOnShowUiItem(parent, e);
        }

        public virtual void OnUpdateUiItem(string bstrItemName, object vState, object vData)
        {
            IAdViewerEvents_OnUpdateUiItemEvent e = new IAdViewerEvents_OnUpdateUiItemEvent(bstrItemName, vState, vData);
            parent.RaiseOnOnUpdateUiItem(parent, e);
        }

        /// <summary>
        /// msg, wparam and lparam are copied as plain 32-bit ints, and they are not unpacked here.
        /// </summary>
        public virtual void OnCommand(int msg, int wparam, int lparam, object pHandled)
        {
            IAdViewerEvents_OnCommandEvent e = new IAdViewerEvents_OnCommandEvent(msg, wparam, lparam, pHandled);
            parent.RaiseOnOnCommand(parent, e);
        }

        public virtual void OnInitLoadItem(string bstrItemType, object vState, object vData, object pHandled)
        {
            IAdViewerEvents_OnInitLoadItemEvent e = new IAdViewerEvents_OnInitLoadItemEvent(bstrItemType, vState, vData, pHandled);
            parent.RaiseOnOnInitLoadItem(parent, e);
        }

        public virtual void OnUnloadItem(string bstrItemType, object vState, object vData, object pHandled)
        {
            IAdViewerEvents_OnUnloadItemEvent e = new IAdViewerEvents_OnUnloadItemEvent(bstrItemType, vState, vData, pHandled);
            parent.RaiseOnOnUnloadItem(parent, e);
        }

        public virtual void OnEventGroup(object vData)
        {
            IAdViewerEvents_OnEventGroupEvent e = new IAdViewerEvents_OnEventGroupEvent(vData);
            parent.RaiseOnOnEventGroup(parent, e);
        }

        public virtual void OnExecuteCommandEx(string bstrItemType, object vState, object vData, object pHandled)
        {
            IAdViewerEvents_OnExecuteCommandExEvent e = new IAdViewerEvents_OnExecuteCommandExEvent(bstrItemType, vState, vData, pHandled);
            parent.RaiseOnOnExecuteCommandEx(parent, e);
        }

        /// <summary>
        /// Identifies the object by the string bObjectID rather than by a node object, as
        /// OnOverObject does.
        /// </summary>
        public virtual void OnOverObjectEx(string bObjectID, object pHandled)
        {
            IAdViewerEvents_OnOverObjectExEvent e = new IAdViewerEvents_OnOverObjectExEvent(bObjectID, pHandled);
            parent.RaiseOnOnOverObjectEx(parent, e);
        }

        public virtual void OnLeaveObjectEx(string bObjectID)
        {
            IAdViewerEvents_OnLeaveObjectExEvent e = new IAdViewerEvents_OnLeaveObjectExEvent(bObjectID);
            parent.RaiseOnOnLeaveObjectEx(parent, e);
        }

        /// <summary>
        /// Carries only pHandled, with no node or ID, so the argument object has a single field.
        /// </summary>
        public virtual void OnSelectObjectEx(object pHandled)
        {
            IAdViewerEvents_OnSelectObjectExEvent e = new IAdViewerEvents_OnSelectObjectExEvent(pHandled);
            parent.RaiseOnOnSelectObjectEx(parent, e);
        }

        /// <summary>
        /// Forwards the single data object exactly as OnEventGroup does, but through its own
        /// argument class and raise method.
        /// </summary>
        public virtual void OnInternalEventGroup(object vData)
        {
            IAdViewerEvents_OnInternalEventGroupEvent e = new IAdViewerEvents_OnInternalEventGroupEvent(vData);
            parent.RaiseOnOnInternalEventGroup(parent, e);
        }
    }
}
