/*
 * Holds the item type, state, data and pHandled objects of an unload-item callback. The fields are
 * public and writable, and the constructor stores each argument unchanged.
 */
using System;

namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnUnloadItemEvent
    {
        public String bstrItemType;
        public object vState;
        public object vData;
        public object pHandled;

        public IAdViewerEvents_OnUnloadItemEvent(String bstrItemType, object vState, object vData, object pHandled)
        {
            this.bstrItemType = bstrItemType;
            this.vState = vState;
            this.vData = vData;
            this.pHandled = pHandled;
        }
    }
}
