/*
 * Carries the item type string and data of a begin-load-item callback in public, writable fields
 * set by the constructor.
 */
using System;

namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnBeginLoadItemEvent
    {
        public String bstrItemType;
        public object vData;

        public IAdViewerEvents_OnBeginLoadItemEvent(String bstrItemType, object vData)
        {
            this.bstrItemType = bstrItemType;
            this.vData = vData;
        }
    }
}
