/*
 * Holds the item name, state, data and pHandled objects of a show-UI-item callback. The fields are
 * public and writable, and the constructor stores each argument unchanged.
 */
using System;

namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnShowUiItemEvent
    {
        public String bstrItemName;
        public object vState;
        public object vData;
        public object pHandled;

        public IAdViewerEvents_OnShowUiItemEvent(String bstrItemName, object vState, object vData, object pHandled)
        {
            this.bstrItemName = bstrItemName;
            this.vState = vState;
            this.vData = vData;
            this.pHandled = pHandled;
        }
    }
}
