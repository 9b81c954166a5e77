/*
 * Delegate type for extended leave-object subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnLeaveObjectExEventHandler(object sender, IAdViewerEvents_OnLeaveObjectExEvent e);
}
