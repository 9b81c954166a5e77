/*
 * Delegate type for over-object subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnOverObjectEventHandler(object sender, IAdViewerEvents_OnOverObjectEvent e);
}
