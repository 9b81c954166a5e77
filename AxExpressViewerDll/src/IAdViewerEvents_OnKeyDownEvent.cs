/*
 * Holds the wChar int and pHandled object of a key-down callback, copied unchanged by the
 * constructor.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnKeyDownEvent
    {
        public int wChar;
        public object pHandled;

        public IAdViewerEvents_OnKeyDownEvent(int wChar, object pHandled)
        {
            this.wChar = wChar;
            this.pHandled = pHandled;
        }
    }
}
