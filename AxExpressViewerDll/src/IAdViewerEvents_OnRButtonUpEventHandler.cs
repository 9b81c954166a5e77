/*
 * Delegate type for right-button-up subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnRButtonUpEventHandler(object sender, IAdViewerEvents_OnRButtonUpEvent e);
}
