/*
 * Delegate type for end-draw subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnEndDrawEventHandler(object sender, IAdViewerEvents_OnEndDrawEvent e);
}
