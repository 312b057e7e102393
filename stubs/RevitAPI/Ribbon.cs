// Stand-in for the Revit 2016 API (Autodesk.Revit.UI, application side): Revit is a host program that can't be had here.
// The ribbon classes record what an add-in creates, so that the host example can print it (PrintRibbon).
using System.Collections.Generic;
using System.IO;
using System.Windows.Media;

namespace Autodesk.Revit.UI
{
    /// <summary>
    /// Records the tabs, panels and rows of buttons an add-in creates in plain lists instead of
    /// building a visible ribbon, so that PrintRibbon can list them afterwards; nothing appears in
    /// any user interface, unlike Revit.
    /// </summary>
    public class UIControlledApplication
    {
        readonly List<string> tabs = new List<string>();
        readonly List<RibbonPanel> panels = new List<RibbonPanel>();

        public UIControlledApplication(string versionNumber)
        {
            ControlledApplication = new ApplicationServices.ControlledApplication(versionNumber);
        }
        public ApplicationServices.ControlledApplication ControlledApplication { get; }

        /// <summary>
        /// The name is added even when a tab of that name already exists, unlike Revit, which
        /// throws an ArgumentException for a repeated tab name.
        /// </summary>
        public void CreateRibbonTab(string tabName) { tabs.Add(tabName); }

        /// <summary>
        /// The tab is not checked to exist and the panel name is not checked to be new, unlike
        /// Revit, which throws an ArgumentException in either case.
        /// </summary>
        public RibbonPanel CreateRibbonPanel(string tabName, string panelName)
        {
            var panel = new RibbonPanel(tabName, panelName);
            panels.Add(panel);
            return panel;
        }

        /// <summary>Not Revit API: the host example prints with it the tabs, panels and buttons that the add-in created.</summary>
        public void PrintRibbon(TextWriter output)
        {
            if (tabs.Count == 0) output.WriteLine("Ribbon: nothing created");
            foreach (string tab in tabs)
            {
                output.WriteLine("Tab: " + tab);
                foreach (RibbonPanel panel in panels.FindAll(p => p.TabName == tab))
                {
                    output.WriteLine("  Panel: " + panel.Name);
                    foreach (IList<RibbonItem> row in panel.Rows)
                        foreach (RibbonItem item in row)
                            output.WriteLine("    " + (row.Count > 1 ? "stacked " : "") + item);
                }
            }
        }
    }

    public enum ContextualHelpType { None, ContextId, Url, ChmFile }

    public class ContextualHelp
    {
        public ContextualHelp(ContextualHelpType helpType, string helpPath) { HelpType = helpType; HelpPath = helpPath; }
        public ContextualHelpType HelpType { get; }
        public string HelpPath { get; }
    }

    public abstract class RibbonItemData
    {
        protected RibbonItemData(string name, string text) { Name = name; Text = text; }
        public string Name { get; }
        public string Text { get; set; }
        public string ToolTip { get; set; }
        internal ContextualHelp Help { get; private set; }
        public void SetContextualHelp(ContextualHelp contextualHelp) { Help = contextualHelp; }
    }

    public abstract class ButtonData : RibbonItemData
    {
        protected ButtonData(string name, string text) : base(name, text) { }
        public ImageSource Image { get; set; }
        public ImageSource LargeImage { get; set; }
    }

    public class PushButtonData : ButtonData
    {
        public PushButtonData(string name, string text, string assemblyName, string className) : base(name, text)
        {
            AssemblyName = assemblyName;
            ClassName = className;
        }
        public string AssemblyName { get; }
        public string ClassName { get; }
    }

    public class PulldownButtonData : ButtonData
    {
        public PulldownButtonData(string name, string text) : base(name, text) { }
    }

    public abstract class RibbonItem
    {
        protected RibbonItem(RibbonItemData data) { Name = data.Name; ItemText = data.Text; ToolTip = data.ToolTip; Help = data.Help; }
        public string Name { get; }
        public string ItemText { get; set; }
        public string ToolTip { get; set; }
        internal ContextualHelp Help { get; private set; }
        public void SetContextualHelp(ContextualHelp contextualHelp) { Help = contextualHelp; }
        public override string ToString() => GetType().Name + " " + Name + " \"" + ItemText.Replace("\n", " ") + "\"";
    }

    public abstract class RibbonButton : RibbonItem
    {
        protected RibbonButton(ButtonData data) : base(data) { Image = data.Image; LargeImage = data.LargeImage; }
        public ImageSource Image { get; set; }
        public ImageSource LargeImage { get; set; }
    }

    public class PushButton : RibbonButton
    {
        internal PushButton(PushButtonData data) : base(data) { AssemblyName = data.AssemblyName; ClassName = data.ClassName; }
        public string AssemblyName { get; }
        public string ClassName { get; }
        public override string ToString() => base.ToString() + " -> " + Path.GetFileName(AssemblyName) + " " + ClassName;
    }

    public class PulldownButton : RibbonButton
    {
        readonly List<PushButton> items = new List<PushButton>();
        internal PulldownButton(PulldownButtonData data) : base(data) { }

        public PushButton AddPushButton(PushButtonData buttonData)
        {
            var button = new PushButton(buttonData);
            items.Add(button);
            return button;
        }
        public override string ToString() => base.ToString() + string.Concat(items.ConvertAll(b => "\n      " + b));
    }

    public class RibbonPanel
    {
        internal RibbonPanel(string tabName, string name) { TabName = tabName; Name = name; }
        internal string TabName { get; }
        internal List<IList<RibbonItem>> Rows { get; } = new List<IList<RibbonItem>>();
        public string Name { get; }

        public RibbonItem AddItem(RibbonItemData itemData) => Add(itemData)[0];
        public IList<RibbonItem> AddStackedItems(RibbonItemData item1, RibbonItemData item2) => Add(item1, item2);
        public IList<RibbonItem> AddStackedItems(RibbonItemData item1, RibbonItemData item2, RibbonItemData item3) => Add(item1, item2, item3);

        IList<RibbonItem> Add(params RibbonItemData[] itemData)
        {
            var row = new List<RibbonItem>();
            foreach (RibbonItemData data in itemData)
                row.Add(data is PushButtonData push ? new PushButton(push) : (RibbonItem)new PulldownButton((PulldownButtonData)data));
            Rows.Add(row);
            return row;
        }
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

// The Ribbon's using directives name these namespaces; C# needs a type in each.
namespace Autodesk.Revit.UI.Events
{
    public class ApplicationClosingEventArgs : System.EventArgs { }
}

namespace Autodesk.Revit.UI.Selection
{
    public enum ObjectType { Nothing, Element, PointOnElement, Edge, Face, LinkedElement, Subelement }
}

namespace Autodesk.Revit.DB.Architecture
{
    public enum StairsRunJustification { Left, Center, Right, LeftExterior, RightExterior }
}
