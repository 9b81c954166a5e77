/*
 * Delegate type for middle double-click subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnMButtonDblClickEventHandler(object sender, IAdViewerEvents_OnMButtonDblClickEvent e);
}
