/*
 * Delegate type for left-button-down subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnLButtonDownEventHandler(object sender, IAdViewerEvents_OnLButtonDownEvent e);
}
