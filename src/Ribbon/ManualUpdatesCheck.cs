using System;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace Revit.GARRILOR
{
    /// <summary>
    /// "Get Updates": writes the web updater to disk and starts it, as the check at shutdown does when the user says Yes.
    /// </summary>
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    [Journaling(JournalingMode.NoCommandData)]
    public class ManualUpdatesCheck : IExternalCommand
    {
        public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            string UpdatesFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\RFTools Files\\Updates\\";
            System.IO.Directory.CreateDirectory(UpdatesFolder);

            GARRILORRibbon.WriteAndStartWebUpdater(UpdatesFolder);
            return Result.Succeeded;
        }
    }
}
