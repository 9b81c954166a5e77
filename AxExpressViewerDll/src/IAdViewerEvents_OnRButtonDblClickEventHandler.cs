/*
 * Delegate type for right double-click subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnRButtonDblClickEventHandler(object sender, IAdViewerEvents_OnRButtonDblClickEvent e);
}
