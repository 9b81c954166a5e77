/*
 * Holds the item name, state and data of an update-UI-item callback. Unlike the show-UI-item
 * arguments, it carries no pHandled field.
 */
using System;

namespace AxExpressViewerDll
{
    public class IAdViewerEvents_OnUpdateUiItemEvent
    {
        public String bstrItemName;
        public object vState;
        public object vData;

        public IAdViewerEvents_OnUpdateUiItemEvent(String bstrItemName, object vState, object vData)
        {
            this.bstrItemName = bstrItemName;
            this.vState = vState;
            this.vData = vData;
        }
    }
}
