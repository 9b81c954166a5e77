/*
 * Holds only the pHandled object of an extended select-object callback, with no node or ID.
 */
namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnSelectObjectExEvent
    {
        public object pHandled;

        public IAdViewerEvents_OnSelectObjectExEvent(object pHandled)
        {
            this.pHandled = pHandled;
        }
    }
}
