/*
 * Delegate type for unload-item subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnUnloadItemEventHandler(object sender, IAdViewerEvents_OnUnloadItemEvent e);
}
