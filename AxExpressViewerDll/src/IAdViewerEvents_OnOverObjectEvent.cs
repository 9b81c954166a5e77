/*
 * Holds the node object and the pHandled object of an over-object callback, both stored by the
 * constructor without checks.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnOverObjectEvent
    {
        public object pIAdPageObjectNode;
        public object pHandled;

        public IAdViewerEvents_OnOverObjectEvent(object pIAdPageObjectNode, object pHandled)
        {
            this.pIAdPageObjectNode = pIAdPageObjectNode;
            this.pHandled = pHandled;
        }
    }
}
