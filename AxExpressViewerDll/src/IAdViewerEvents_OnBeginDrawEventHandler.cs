/*
 * Delegate type for begin-draw subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnBeginDrawEventHandler(object sender, IAdViewerEvents_OnBeginDrawEvent e);
}
