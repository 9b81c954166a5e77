/*
 * Holds only the string object ID of an extended leave-object callback, stored as received.
 */
using System;

namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnLeaveObjectExEvent
    {
        public String bObjectID;

        public IAdViewerEvents_OnLeaveObjectExEvent(String bObjectID)
        {
            this.bObjectID = bObjectID;
        }
    }
}
