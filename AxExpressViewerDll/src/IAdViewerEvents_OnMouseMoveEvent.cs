/*
 * Holds the button state int, the x and y coordinates and the pHandled object of a mouse-move
 * callback, in the order the constructor takes them.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnMouseMoveEvent
    {
        public int nButtons;
        public int nX;
        public int nY;
        public object pHandled;

        public IAdViewerEvents_OnMouseMoveEvent(int nButtons, int nX, int nY, object pHandled)
        {
            this.nButtons = nButtons;
            this.nX = nX;
            this.nY = nY;
            this.pHandled = pHandled;
        }
    }
}
