/*
 * Delegate type for right-button-down subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnRButtonDownEventHandler(object sender, IAdViewerEvents_OnRButtonDownEvent e);
}
