/*
 * Holds only the node object of a leave-object callback, and it has no pHandled field.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnLeaveObjectEvent
    {
        public object pIAdPageObjectNode;

        public IAdViewerEvents_OnLeaveObjectEvent(object pIAdPageObjectNode)
        {
            this.pIAdPageObjectNode = pIAdPageObjectNode;
        }
    }
}
