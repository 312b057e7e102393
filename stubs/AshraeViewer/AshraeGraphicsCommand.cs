// Stand-in for ADNPlugin-RMEAshraeViewer.dll, outside code that can't be had here: the ASHRAE viewer plug-in that the
// Bridge's UpdateAshraeViewer copies from the network, refreshes and runs. It reports that it ran and returns Succeeded.
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace ADNPlugin.Revit.RMEAshraeViewer
{
    public class AshraeGraphicsCommand : IExternalCommand
    {
        public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            TaskDialog.Show("ASHRAE Viewer", "The ASHRAE viewer ran on " + commandData.Application.ActiveUIDocument.Document.Title + ".");
            return Result.Succeeded;
        }
    }
}
