/*
 * Exercises the ribbon add-in's shutdown update check, its commands and its ini helpers, running
 * them directly on stub Revit objects instead of through a host. The tests share one updates
 * folder and ini under the user's documents folder with the add-in, so parallel test runs are
 * turned off for the whole assembly. xUnit builds a new instance for each test, so the constructor
 * resets that folder before every test. Shutdown closes any modal prompt that the add-in shows and
 * returns its caption, so the tests can assert on it.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Resources;
using System.Threading;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Revit.GARRILOR;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// Each test writes the ini it needs, or deletes it, before calling the add-in.
/// </summary>
public class RibbonTests
{
    static readonly string UpdatesFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "/RFTools Files/Updates/";
    static readonly string UpdateIniPath = UpdatesFolder + "Updates2016.ini";
    static readonly string Updater = UpdatesFolder + "2016DaltaZa.exe";

    public RibbonTests()
    {
        // CreateDirectory does nothing if the folder exists, and File.Delete does not throw for a
        // missing file, so each test starts without the updater.
        Directory.CreateDirectory(UpdatesFolder);
        File.Delete(Updater);
    }

    // Revit closing: OnShutdown. The published ini can't be downloaded here, so it compares with its built-in versions.
    // Returns the caption of the prompt it showed, closed from here (modal dialogs block a test), or null.
    static string Shutdown()
    {
        string prompt = null;
        // A Windows Forms timer ticks on this thread's message loop, and a modal message box pumps
        // that loop, so the tick runs while OnShutdown is blocked in the dialog.
        var ticker = new System.Windows.Forms.Timer { Interval = 100 };
        ticker.Tick += (sender, e) =>
        {
            // The handler polls every 100 ms and records the caption of the first visible form. It
            // then closes that form so the modal call can return. If no form appears, prompt stays
            // null.
            Form shown = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Visible);
            if (shown == null) return;
            ticker.Stop();
            prompt = shown.Text;
            shown.Close();
        };
        ticker.Start();
        Assert.Equal(Result.Succeeded, new GARRILORRibbon().OnShutdown(new UIControlledApplication("2016")));
        // The timer is stopped here as well, so that an idle timer left over from this call cannot
        // close a form shown later.
        ticker.Stop();
        return prompt;
    }

    static Result Run(IExternalCommand command)
    {
        string message = "";
        // Each command gets a new empty Document with nothing selected. The returned message is
        // discarded.
        return command.Execute(new ExternalCommandData(new UIApplication(new Document())), ref message, new ElementSet());
    }

    static void WriteInstalledVersions(string ribbonVersion)
    {
        // Writes one "[key]=value" line per library; only the ribbon's version varies between
        // tests.
        File.WriteAllLines(UpdateIniPath, new[] { "[2016ParameterXfmr]=2.0.0.03", "[2016AddIns]=2.0.0.04", "[2016Bridge]=2.0.0.01", "[2016FormGraph]=1.0.2.00", "[2016Ribbon]=" + ribbonVersion });
    }

    [Fact]
    public void OnShutdownOffersNothingWhenTheInstalledVersionsAreUpToDate()
    {
        WriteInstalledVersions("2.0.0.00");
        Assert.Null(Shutdown());
        WriteInstalledVersions("10.0.0.00"); // newer than the built-in 2.0.0.00, part by part
        Assert.Null(Shutdown());
    }

    [Fact]
    public void OnShutdownOffersTheUpdateWhenALibraryIsOlder()
    {
        // The first part, 1, is below the built-in 2, so the update prompt is expected.
        WriteInstalledVersions("1.9.0.00");
        Assert.Equal("RF Tools Update", Shutdown());
        // Closing the prompt without answering it leaves the updater unwritten.
        Assert.False(File.Exists(Updater));
    }

    [Fact]
    public void OnShutdownCreatesTheIniWhenThereIsNone()
    {
        File.Delete(UpdateIniPath);
        // Without an ini, OnShutdown creates one whose ribbon version, "1.0.0", is older than the
        // built-in version, so the prompt still appears.
        Assert.Equal("RF Tools Update", Shutdown());
        Assert.Equal("1.0.0", GARRILORRibbon.ReadValueFromIni("2016Ribbon", UpdateIniPath));
    }

    [Fact]
    public void ManualUpdatesCheckWritesTheUpdaterToTheUpdatesFolder()
    {
        Assert.Equal(Result.Succeeded, Run(new ManualUpdatesCheck()));
        var resources = new ResourceManager("Revit.GARRILOR.Ribbon.Properties.Resources", typeof(GARRILORRibbon).Assembly);
        Assert.Equal((byte[])resources.GetObject("_2016DaltaZa"), File.ReadAllBytes(Updater));
    }

    [Fact]
    public void DocumentationOpenStartsTheHelpPageBesideTheAssembly()
    {
        // Mono runs the file it is asked to open, so the shipped page is swapped for a script that records how it was started.
        string page = Path.Combine(Path.GetDirectoryName(typeof(GARRILORRibbon).Assembly.Location), "Help", "LorvoVex2016Help.htm");
        string shipped = File.ReadAllText(page);
        string started = Path.GetTempFileName();
        try
        {
            // The shebang script writes its own path, $0, to the temp file, which shows which file
            // the command started.
            File.WriteAllText(page, "#!/bin/sh\necho \"$0\" > '" + started + "'\n");
            Process.Start("chmod", "+x \"" + page + "\"").WaitForExit();
            Assert.Equal(Result.Succeeded, Run(new DocumentationOpen()));
            // Process start is asynchronous, so the test waits up to 50 × 100 ms = 5 s for the
            // script to write.
            for (int i = 0; i < 50 && new FileInfo(started).Length == 0; i++) Thread.Sleep(100);
            Assert.Equal(page, File.ReadAllText(started).Trim());
        }
        finally
        {
            File.Delete(page);
            File.WriteAllText(page, shipped);
        }
    }

    [Fact]
    public void ReadValueFromIniFindsNothingInAMissingFileAndWriteorCreateValueAndIniCreatesIt()
    {
        string ini = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        // A missing file gives an empty string, not an exception.
        Assert.Equal("", GARRILORRibbon.ReadValueFromIni("ToolBarName", ini));
        GARRILORRibbon.WriteorCreateValueAndIni(ini, "ToolBarName", "RF Tools");
        Assert.Equal("RF Tools", GARRILORRibbon.ReadValueFromIni("ToolBarName", ini));
    }

    [Fact]
    public void WriteorCreateValueAndIniReplacesAPresentKeyAndAppendsAMissingOne()
    {
        string ini = Path.GetTempFileName();
        File.WriteAllLines(ini, new[] { "[ToolBarName]=RF Tools", "[ShowButton_DraftXL]=True" });
        Assert.Equal("", GARRILORRibbon.ReadValueFromIni("ShowButton_FreeMove", ini));
        GARRILORRibbon.WriteorCreateValueAndIni(ini, "ShowButton_DraftXL", "False");
        GARRILORRibbon.WriteorCreateValueAndIni(ini, "ShowButton_FreeMove", "False");
        // The replaced key keeps its position, and the new key is appended at the end.
        Assert.Equal(new[] { "[ToolBarName]=RF Tools", "[ShowButton_DraftXL]=False", "[ShowButton_FreeMove]=False" }, File.ReadAllLines(ini));
    }
}
