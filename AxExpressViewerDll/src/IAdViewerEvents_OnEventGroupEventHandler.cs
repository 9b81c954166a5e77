/*
 * Delegate type for event-group subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnEventGroupEventHandler(object sender, IAdViewerEvents_OnEventGroupEvent e);
}
