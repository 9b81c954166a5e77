/*
 * Delegate type for extended select-object subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnSelectObjectExEventHandler(object sender, IAdViewerEvents_OnSelectObjectExEvent e);
}
