/*
 * Holds the x and y coordinates and the pHandled object of a middle-button-down callback, each
 * copied unchanged by the constructor.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnMButtonDownEvent
    {
        public int nX;
        public int nY;
        public object pHandled;

        public IAdViewerEvents_OnMButtonDownEvent(int nX, int nY, object pHandled)
        {
            this.nX = nX;
            this.nY = nY;
            this.pHandled = pHandled;
        }
    }
}
