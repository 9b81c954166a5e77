/*
 * Holds the message number, both parameter ints and the pHandled object of a command callback. The
 * constructor copies each one in order, unchanged.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnCommandEvent
    {
        public int msg;
        public int wparam;
        public int lparam;
        public object pHandled;

        public IAdViewerEvents_OnCommandEvent(int msg, int wparam, int lparam, object pHandled)
        {
            this.msg = msg;
            this.wparam = wparam;
            this.lparam = lparam;
            this.pHandled = pHandled;
        }
    }
}
