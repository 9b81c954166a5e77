/*
 * Holds the link object, its index and the pHandled object of a URL execution callback, each
 * stored by the constructor as received.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnExecuteURLEvent
    {
        public object pIAdPageLink;
        public int nIndex;
        public object pHandled;

        public IAdViewerEvents_OnExecuteURLEvent(object pIAdPageLink, int nIndex, object pHandled)
        {
            this.pIAdPageLink = pIAdPageLink;
            this.nIndex = nIndex;
            this.pHandled = pHandled;
        }
    }
}
