/*
 * Holds the x and y coordinates and the pHandled object of a left-button-up callback, copied
 * unchanged by the constructor.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnLButtonUpEvent
    {
        public int nX;
        public int nY;
        public object pHandled;

        public IAdViewerEvents_OnLButtonUpEvent(int nX, int nY, object pHandled)
        {
            this.nX = nX;
            this.nY = nY;
            this.pHandled = pHandled;
        }
    }
}
