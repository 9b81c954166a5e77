/*
 * Holds the item name, data and result of an end-load-item callback in public fields. The
 * constructor stores each argument unchanged, with no null checks.
 */
using System;

namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnEndLoadItemEvent
    {
        public String bstrItemName;
        public object vData;
        public object vResult;

        public IAdViewerEvents_OnEndLoadItemEvent(String bstrItemName, object vData, object vResult)
        {
            this.bstrItemName = bstrItemName;
            this.vData = vData;
            this.vResult = vResult;
        }
    }
}
