/*
 * Holds the arguments of one begin-draw callback as public fields, copied unchanged by the
 * constructor.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnBeginDrawEvent
    {
        public int nReason;
        public object pRect;

        public IAdViewerEvents_OnBeginDrawEvent(int nReason, object pRect)
        {
            this.nReason = nReason;
            this.pRect = pRect;
        }
    }
}
