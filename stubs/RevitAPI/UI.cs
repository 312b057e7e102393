// Stand-in for the Revit 2016 API (Autodesk.Revit.UI, command side): Revit is a host program that can't be had here.
// The host example (stubs/RevitHost) builds these objects around a document and calls the add-in.
using System;
using System.Collections.Generic;
using Autodesk.Revit.DB;

namespace Autodesk.Revit.UI
{
    public enum Result { Failed = -1, Succeeded = 0, Cancelled = 1 }

    public interface IExternalCommand
    {
        Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements);
    }

    public interface IExternalApplication
    {
        Result OnStartup(UIControlledApplication application);
        Result OnShutdown(UIControlledApplication application);
    }

    public class ExternalCommandData
    {
        public ExternalCommandData(UIApplication application) { Application = application; }
        public UIApplication Application { get; }
    }

    public class UIApplication
    {
        public UIApplication(Document document)
        {
            Application = document.Application;
            ActiveUIDocument = new UIDocument(document);
        }
        public UIDocument ActiveUIDocument { get; }
        public ApplicationServices.Application Application { get; }
    }

    public class UIDocument
    {
        public UIDocument(Document document) { Document = document; Selection = new global::Autodesk.Revit.UI.Selection.Selection(document); }
        public Document Document { get; }
        public View ActiveView { get => Document.ActiveView; set => Document.ActiveView = value; }
        public global::Autodesk.Revit.UI.Selection.Selection Selection { get; }
    }

    /// <summary>Revit's task dialog, shown here as a message box.</summary>
    public class TaskDialog
    {
        public static TaskDialogResult Show(string title, string mainInstruction)
        {
            Console.WriteLine("[TaskDialog] " + title + ": " + mainInstruction);
            System.Windows.Forms.MessageBox.Show(mainInstruction, title);
            return TaskDialogResult.Close;
        }
    }

    public enum TaskDialogResult { None = 0, Ok = 1, Cancel = 2, Retry = 4, Yes = 6, No = 7, Close = 8 }
}
