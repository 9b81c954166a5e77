/*
 * Holds the coordinates, link object and pHandled object of an over-URL callback. The constructor
 * sets each public field once, unchanged.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnOverURLEvent
    {
        public int nX;
        public int nY;
        public object pLink;
        public object pHandled;

        public IAdViewerEvents_OnOverURLEvent(int nX, int nY, object pLink, object pHandled)
        {
            this.nX = nX;
            this.nY = nY;
            this.pLink = pLink;
            this.pHandled = pHandled;
        }
    }
}
