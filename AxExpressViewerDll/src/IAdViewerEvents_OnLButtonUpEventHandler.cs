/*
 * Delegate type for left-button-up subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnLButtonUpEventHandler(object sender, IAdViewerEvents_OnLButtonUpEvent e);
}
