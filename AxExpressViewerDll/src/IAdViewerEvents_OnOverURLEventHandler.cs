/*
 * Delegate type for over-URL subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnOverURLEventHandler(object sender, IAdViewerEvents_OnOverURLEvent e);
}
