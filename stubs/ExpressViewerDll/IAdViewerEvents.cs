// Stand-in for the DWF viewer control's interop assembly, which cannot be had here: it declares
// only the viewer's event interface, as AxCExpressViewerControlEventMulticaster implements it.
namespace ExpressViewerDll
{
    /// <summary>
    /// The notifications that the viewer control sends to a connected sink.
    /// </summary>
    public interface IAdViewerEvents
    {
        void OnBeginDraw(int nReason, object pRect);
        void OnEndDraw(int nReason, object vResult);
        void OnMouseMove(int nButtons, int nX, int nY, object pHandled);
        void OnLButtonDown(int nX, int nY, object pHandled);
        void OnLButtonUp(int nX, int nY, object pHandled);
        void OnLButtonDblClick(int nX, int nY, object pHandled);
        void OnMButtonDown(int nX, int nY, object pHandled);
        void OnMButtonUp(int nX, int nY, object pHandled);
        void OnMButtonDblClick(int nX, int nY, object pHandled);
        void OnRButtonDown(int nX, int nY, object pHandled);
        void OnRButtonUp(int nX, int nY, object pHandled);
        void OnRButtonDblClick(int nX, int nY, object pHandled);
        void OnMouseWheel(int nX, int nY, int nWheeldelta, object pHandled);
        void OnExecuteURL(object pIAdPageLink, int nIndex, object pHandled);
        void OnOverURL(int nX, int nY, object pLink, object pHandled);
        void OnLeaveURL(int nX, int nY, object pLink);
        void OnKeyDown(int wChar, object pHandled);
        void OnKeyUp(int wChar, object pHandled);
        void OnOverObject(object pIAdPageObjectNode, object pHandled);
        void OnLeaveObject(object pIAdPageObjectNode);
        void OnSelectObject(object pIAdPageObjectNode, object pHandled);
        void OnBeginLoadItem(string bstrItemType, object vData);
        void OnEndLoadItem(string bstrItemName, object vData, object vResult);
        void OnShowUiItem(string bstrItemName, object vState, object vData, object pHandled);
        void OnUpdateUiItem(string bstrItemName, object vState, object vData);
        void OnCommand(int msg, int wparam, int lparam, object pHandled);
        void OnInitLoadItem(string bstrItemType, object vState, object vData, object pHandled);
        void OnUnloadItem(string bstrItemType, object vState, object vData, object pHandled);
        void OnEventGroup(object vData);
        void OnExecuteCommandEx(string bstrItemType, object vState, object vData, object pHandled);
        void OnOverObjectEx(string bObjectID, object pHandled);
        void OnLeaveObjectEx(string bObjectID);
        void OnSelectObjectEx(object pHandled);
        void OnInternalEventGroup(object vData);
    }
}
