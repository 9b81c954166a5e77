/*
 * Delegate type for internal event-group subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnInternalEventGroupEventHandler(object sender, IAdViewerEvents_OnInternalEventGroupEvent e);
}
