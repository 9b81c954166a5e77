/*
 * Delegate type for show-UI-item subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnShowUiItemEventHandler(object sender, IAdViewerEvents_OnShowUiItemEvent e);
}
