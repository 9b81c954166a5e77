/*
 * Holds the wChar int and pHandled object of a key-up callback, copied unchanged by the
 * constructor.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnKeyUpEvent
    {
        public int wChar;
        public object pHandled;

        public IAdViewerEvents_OnKeyUpEvent(int wChar, object pHandled)
        {
            this.wChar = wChar;
            this.pHandled = pHandled;
        }
    }
}
