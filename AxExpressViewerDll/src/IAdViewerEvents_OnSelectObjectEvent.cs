/*
 * Holds the node object and the pHandled object of a select-object callback, both stored by the
 * constructor without checks.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnSelectObjectEvent
    {
        public object pIAdPageObjectNode;
        public object pHandled;

        public IAdViewerEvents_OnSelectObjectEvent(object pIAdPageObjectNode, object pHandled)
        {
            this.pIAdPageObjectNode = pIAdPageObjectNode;
            this.pHandled = pHandled;
        }
    }
}
