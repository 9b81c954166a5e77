/*
 * Delegate type for key-down subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnKeyDownEventHandler(object sender, IAdViewerEvents_OnKeyDownEvent e);
}
