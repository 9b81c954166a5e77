/*
 * Holds the item type, state, data and pHandled objects of an init-load-item callback. The fields
 * are public and writable, and the constructor stores each argument unchanged.
 */
using System;

namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnInitLoadItemEvent
    {
        public String bstrItemType;
        public object vState;
        public object vData;
        public object pHandled;

        public IAdViewerEvents_OnInitLoadItemEvent(String bstrItemType, object vState, object vData, object pHandled)
        {
            this.bstrItemType = bstrItemType;
            this.vState = vState;
            this.vData = vData;
            this.pHandled = pHandled;
        }
    }
}
