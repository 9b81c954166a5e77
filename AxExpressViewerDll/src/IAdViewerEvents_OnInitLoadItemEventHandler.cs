/*
 * Delegate type for init-load-item subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnInitLoadItemEventHandler(object sender, IAdViewerEvents_OnInitLoadItemEvent e);
}
