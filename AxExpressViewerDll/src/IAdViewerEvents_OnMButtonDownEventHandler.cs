/*
 * Delegate type for middle-button-down subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnMButtonDownEventHandler(object sender, IAdViewerEvents_OnMButtonDownEvent e);
}
