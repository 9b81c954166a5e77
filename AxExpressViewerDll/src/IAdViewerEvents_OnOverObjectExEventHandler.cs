/*
 * Delegate type for extended over-object subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnOverObjectExEventHandler(object sender, IAdViewerEvents_OnOverObjectExEvent e);
}
