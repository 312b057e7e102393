using System.Diagnostics;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace Revit.GARRILOR
{
    /// <summary>
    /// "Documentation": opens the help page beside this dll, the one that the buttons' contextual help names.
    /// </summary>
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    [Journaling(JournalingMode.NoCommandData)]
    public class DocumentationOpen : IExternalCommand
    {
        public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            string helpFilename = typeof(GARRILORRibbon).Assembly.Location.Replace("2016Ribbon.dll", "Help/LorvoVex2016Help.htm");
            Process.Start(helpFilename);
            return Result.Succeeded;
        }
    }
}
