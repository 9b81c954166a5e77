using System;
using AxExpressViewerDll;

namespace AxExpressViewerExample
{
    /// <summary>
    /// Creates the viewer control and handles a few of its events. The viewer itself
    /// cannot be loaded here, so this program plays its part: it creates the multicaster for the
    /// control, as CreateSink does, and sends it notifications.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static void Main()
        {
            AxCExpressViewerControl viewer = new AxCExpressViewerControl();
            viewer.OnEndLoadItem += (sender, e) => Console.WriteLine("OnEndLoadItem: {0} '{1}', result {2}", e.bstrItemName, e.vData, e.vResult);
            viewer.OnMouseMove += (sender, e) => Console.WriteLine("OnMouseMove: buttons {0} at ({1}, {2})", e.nButtons, e.nX, e.nY);
            viewer.OnKeyDown += (sender, e) => Console.WriteLine("OnKeyDown: '{0}'", (char)e.wChar);
            viewer.OnSelectObjectEx += (sender, e) => Console.WriteLine("OnSelectObjectEx: handled {0}", e.pHandled);

            AxCExpressViewerControlEventMulticaster viewerEvents = new AxCExpressViewerControlEventMulticaster(viewer);
            viewerEvents.OnBeginLoadItem("DOCUMENT", "sample.dwf");
            viewerEvents.OnEndLoadItem("DOCUMENT", "sample.dwf", 0);
            viewerEvents.OnMouseMove(1, 120, 80, false);
            viewerEvents.OnKeyDown('W', false);
            viewerEvents.OnSelectObjectEx(true);
        }
    }
}
