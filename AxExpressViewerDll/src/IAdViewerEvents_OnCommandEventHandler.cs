/*
 * Delegate type for command subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnCommandEventHandler(object sender, IAdViewerEvents_OnCommandEvent e);
}
