/*
 * Holds the coordinates, the wheel delta and the pHandled object of a mouse-wheel callback. The
 * delta is stored as received, without scaling or sign change.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnMouseWheelEvent
    {
        public int nX;
        public int nY;
        public int nWheeldelta;
        public object pHandled;

        public IAdViewerEvents_OnMouseWheelEvent(int nX, int nY, int nWheeldelta, object pHandled)
        {
            this.nX = nX;
            this.nY = nY;
            this.nWheeldelta = nWheeldelta;
            this.pHandled = pHandled;
        }
    }
}
