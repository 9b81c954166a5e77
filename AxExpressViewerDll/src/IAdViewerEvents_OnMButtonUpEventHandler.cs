/*
 * Delegate type for middle-button-up subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnMButtonUpEventHandler(object sender, IAdViewerEvents_OnMButtonUpEvent e);
}
