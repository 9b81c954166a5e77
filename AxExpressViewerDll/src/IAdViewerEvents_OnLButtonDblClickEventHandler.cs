/*
 * Delegate type for left double-click subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnLButtonDblClickEventHandler(object sender, IAdViewerEvents_OnLButtonDblClickEvent e);
}
