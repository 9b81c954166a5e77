/*
 * Delegate type for begin-load-item subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnBeginLoadItemEventHandler(object sender, IAdViewerEvents_OnBeginLoadItemEvent e);
}
