// Stand-in for the Revit 2016 API (Autodesk.Revit.UI, application side): Revit is a host program that can't be had here.
namespace Autodesk.Revit.UI
{
    public class UIControlledApplication
    {
        public UIControlledApplication(string versionNumber)
        {
            ControlledApplication = new ApplicationServices.ControlledApplication(versionNumber);
        }
        public ApplicationServices.ControlledApplication ControlledApplication { get; }
    }
}

namespace Autodesk.Revit.ApplicationServices
{
    public class ControlledApplication
    {
        public ControlledApplication(string versionNumber) { VersionNumber = versionNumber; }
        public string VersionNumber { get; }
    }
}
