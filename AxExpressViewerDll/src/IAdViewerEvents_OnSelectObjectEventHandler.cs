/*
 * Delegate type for select-object subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnSelectObjectEventHandler(object sender, IAdViewerEvents_OnSelectObjectEvent e);
}
