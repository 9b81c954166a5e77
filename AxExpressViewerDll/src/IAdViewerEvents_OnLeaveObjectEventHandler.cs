/*
 * Delegate type for leave-object subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnLeaveObjectEventHandler(object sender, IAdViewerEvents_OnLeaveObjectEvent e);
}
