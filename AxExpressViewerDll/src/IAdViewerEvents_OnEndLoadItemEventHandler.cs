/*
 * Delegate type for end-load-item subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnEndLoadItemEventHandler(object sender, IAdViewerEvents_OnEndLoadItemEvent e);
}
