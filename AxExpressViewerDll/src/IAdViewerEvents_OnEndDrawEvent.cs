/*
 * Holds the reason code and result object of an end-draw callback, copied unchanged by the
 * constructor.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnEndDrawEvent
    {
        public int nReason;
        public object vResult;

        public IAdViewerEvents_OnEndDrawEvent(int nReason, object vResult)
        {
            this.nReason = nReason;
            this.vResult = vResult;
        }
    }
}
