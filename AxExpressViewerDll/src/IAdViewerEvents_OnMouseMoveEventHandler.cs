/*
 * Delegate type for mouse-move subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnMouseMoveEventHandler(object sender, IAdViewerEvents_OnMouseMoveEvent e);
}
