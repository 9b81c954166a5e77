/*
 * Delegate type for key-up subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnKeyUpEventHandler(object sender, IAdViewerEvents_OnKeyUpEvent e);
}
