/*
 * Holds the coordinates and link object of a leave-URL callback. Unlike the over-URL arguments, it
 * has no pHandled field.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnLeaveURLEvent
    {
        public int nX;
        public int nY;
        public object pLink;

        public IAdViewerEvents_OnLeaveURLEvent(int nX, int nY, object pLink)
        {
            this.nX = nX;
            this.nY = nY;
            this.pLink = pLink;
        }
    }
}
