/*
 * Delegate type for extended command subscribers, taking a sender and its argument object.
 */
namespace AxExpressViewerDll
{
    public delegate void IAdViewerEvents_OnExecuteCommandExEventHandler(object sender, IAdViewerEvents_OnExecuteCommandExEvent e);
}
