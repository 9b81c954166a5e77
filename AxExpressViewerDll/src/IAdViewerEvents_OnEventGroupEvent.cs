/*
 * Wraps the single data object of an event-group callback, stored unchanged.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnEventGroupEvent
    {
        public object vData;

        public IAdViewerEvents_OnEventGroupEvent(object vData)
        {
            this.vData = vData;
        }
    }
}
