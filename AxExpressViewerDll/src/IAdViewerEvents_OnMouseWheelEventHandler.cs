/*
 * Delegate type for mouse-wheel subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnMouseWheelEventHandler(object sender, IAdViewerEvents_OnMouseWheelEvent e);
}
