/*
 * Delegate type for update-UI-item subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnUpdateUiItemEventHandler(object sender, IAdViewerEvents_OnUpdateUiItemEvent e);
}
