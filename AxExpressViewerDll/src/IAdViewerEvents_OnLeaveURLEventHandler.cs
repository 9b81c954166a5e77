/*
 * Delegate type for leave-URL subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnLeaveURLEventHandler(object sender, IAdViewerEvents_OnLeaveURLEvent e);
}
