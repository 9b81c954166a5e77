/*
 * Holds the string object ID and the pHandled object of an extended over-object callback, stored
 * unchanged by the constructor.
 */
using System;

namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnOverObjectExEvent
    {
        public String bObjectID;
        public object pHandled;

        public IAdViewerEvents_OnOverObjectExEvent(String bObjectID, object pHandled)
        {
            this.bObjectID = bObjectID;
            this.pHandled = pHandled;
        }
    }
}
