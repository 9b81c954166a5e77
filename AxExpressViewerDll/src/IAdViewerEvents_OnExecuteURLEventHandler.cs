/*
 * Delegate type for URL execution subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnExecuteURLEventHandler(object sender, IAdViewerEvents_OnExecuteURLEvent e);
}
