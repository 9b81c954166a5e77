/*
 * Wraps the single data object of an internal event-group callback, stored as received.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnInternalEventGroupEvent
    {
        public object vData;

        public IAdViewerEvents_OnInternalEventGroupEvent(object vData)
        {
            this.vData = vData;
        }
    }
}
