/*
 * Builds a Revit ribbon tab at startup from per-user ini settings and checks for add-in updates at
 * shutdown. OnStartup either removes leftover install files or calls CreateGARRILORRibbon, which
 * reads show/hide flags through ReadValueFromIni and points most buttons at a separate command
 * library whose path can be redirected to an updated copy. OnShutdown takes one of two update
 * paths, chosen by the user's Windows domain. CheckRibbonUpdates compares file timestamps against
 * a network share and launches an updater. The other path compares version strings from a local
 * ini and a downloaded ini and, if the user agrees, extracts and runs an embedded updater through
 * WriteAndStartWebUpdater. The three static path fields are read once, when the type is first
 * used, and are shared by these methods.
 */
using System;
using System.IO;
using System.Windows.Media.Imaging;
using System.Windows.Forms;
using System.Drawing;
using Microsoft.Win32;
using System.Reflection;
using System.Net;
using System.Collections.Generic;
using System.Diagnostics;

using Autodesk.Revit;
using Autodesk.Revit.DB;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Events;
using Autodesk.Revit.UI.Selection;
using Autodesk.Revit.ApplicationServices;
using Autodesk.Revit.DB.Architecture;

using System.Security.Cryptography;
using System.Text;

namespace Revit.GARRILOR
{
    /// <summary>
    /// Revit external application: Revit calls OnStartup once when it loads the add-in and
    /// OnShutdown once when it closes. Ribbon tabs, panels and buttons are all created during
    /// OnStartup, which is when the Revit API allows them to be added.
    /// </summary>
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    [Journaling(JournalingMode.UsingCommandData)]
    public class GARRILORRibbon : IExternalApplication
    {
        // The version year of the current Revit UI.
        private const string VersionYear = "2016";

        /// <summary>
        /// Accesses the hwnd of the current active window.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll")]
        static extern IntPtr GetForegroundWindow();

        /// <summary>
        /// Accesses the Title of text within the current active window.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll")]
        static extern int GetWindowText(IntPtr hWnd, System.Text.StringBuilder text, int count);

        /// <summary>
        /// Returns the caption of the window that currently has the foreground, or null when
        /// GetWindowText copies no characters (no foreground window, an empty caption, or a
        /// failure). Titles longer than 255 characters come back cut short, because the buffer
        /// holds 256 characters including the terminator.
        /// </summary>
        private string GetActiveWindowTitle()
        {
            IntPtr hWnd = IntPtr.Zero;
            // The StringBuilder capacity and the count passed to GetWindowText must match, so the
            // native call never writes past the buffer.
            System.Text.StringBuilder title = new System.Text.StringBuilder(256);
            hWnd = GetForegroundWindow();
            // GetWindowText returns the number of characters copied, not counting the terminating
            // null, so zero covers both an empty title and an error.
            if (GetWindowText(hWnd, title, 256) > 0)
            {
                return title.ToString();
            }

            // Null rather than an empty string signals that no title was obtained, so callers have
            // to check for it before using the result.
            return null;
        }

        /// <summary>
        /// Startup event that runs when Autodesk Revit opens.
        /// </summary>
        /// <param name="application">An object that is passed to the external application 
        /// which contains the controlled application.</param>
        /// <returns>Status if the application is properly loaded.</returns>
        public Autodesk.Revit.UI.Result OnStartup(Autodesk.Revit.UI.UIControlledApplication application)
        {
            // Any exception that escapes setup is shown to the user in full and reported to Revit
            // as Failed, instead of propagating out of the add-in.
            try
            {
                //Uninstall legacy versions

                string CheckforinstallFile = AppDataPath + @"\Autodesk\ApplicationPlugins\ZenvaRexToolsInstallManager2016.bundle\ZenvaRexToolsInstallManager2016.addin";
                // Uses the static MyDocsPath field, so this is the same RFSettings.ini that
                // CreateGARRILORRibbon reads by default.
                string RFSettingsIniPath = MyDocsPath + @"\RFTools Files\RFSettings.ini";

                // Cleanup runs only when two things are true: the install-manager manifest under
                // the common application data folder is absent, and the settings ini records
                // CreatedByInstallManager as exactly "True" (case-sensitive). In that case the
                // ribbon is not built for this session, and the settings ini and the per-user
                // .addin manifest in the Revit 2016 add-ins folder are deleted.
                if (!File.Exists(CheckforinstallFile) && (FileRoutines.GetValueFromUpdateIni("CreatedByInstallManager", RFSettingsIniPath) == "True"))
                {
                    // Deletion errors are swallowed so that a locked or protected file cannot fail
                    // startup. File.Delete does not throw for a file that does not exist, so the
                    // catch covers access and lock errors.
                    try
                    {
                        // Both deletes share one try block, so if deleting the settings ini
                        // throws, the manifest delete below is skipped as well.
                        File.Delete(RFSettingsIniPath);
                        string updateFilePath = UserAppDataPath + @"\Autodesk\Revit\Addins\2016\LorvoVex2016.addin";
                        File.Delete(updateFilePath);
                    }
                    catch (Exception)
                    {
                    }


                }
                else
                {
                    // Normal path: the ribbon is built only when no cleanup was needed.
                    CreateGARRILORRibbon(application);
                }

                // Succeeded is returned after the cleanup branch too, so Revit treats the add-in
                // as loaded for this session even though no ribbon was created.
                return Autodesk.Revit.UI.Result.Succeeded;

            }
            catch (Exception exc)
            {
                // exc.ToString() includes the exception type and stack trace, and that full text
                // is what the user sees.
                MessageBox.Show(exc.ToString(), "Ribbon");
                return Autodesk.Revit.UI.Result.Failed;

            }


        }

        /// <summary>
        /// Shutdown event when Autodesk Revit closes.
        /// </summary>
        /// <param name="application">An object that is passed to the external application 
        /// which contains the controlled application.</param>
        /// <returns>Status if the application is properly shutdown.</returns>
        public Autodesk.Revit.UI.Result OnShutdown(Autodesk.Revit.UI.UIControlledApplication application)
        {
            // Users whose upper-cased domain name contains the fixed fragment use the
            // network-share timestamp check. Everyone else uses the web ini version check below.
            // Contains also matches longer domain names that include the fragment.
            if (Environment.UserDomainName.ToUpper().Contains("GARNETRA2"))
            {
                CheckRibbonUpdates();
            }
            else
            {
                #region Auto-Update section

                // The Updates folder and both ini files live under My Documents. The path is
                // recomputed here from SpecialFolder.Personal, the same source as the static
                // MyDocsPath field.
                string MyDocsUpdatesPath = null;

                //Determine the path to My Documents
                MyDocsUpdatesPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal);

                // The current versions come from the local Updates2016.ini. The latest versions
                // come from the downloaded WebUpdates2016.ini or from hardcoded fallbacks. Each
                // component is then compared pairwise, using the same key name on both sides.
                string CurrentParameterXfmrVersion = null;
                string CurrentAddinsVersion = null;
                string CurrentLibraryBridgeVersion = null;
                string CurrentLibraryFormGVersion = null;
                string CurrentRibbonVersion = null;

                string LatestParameterXfmrVersion = null;
                string LatestAddinsVersion = null;
                string LatestLibraryBridgeVersion = null;
                string LatestLibraryFormGVersion = null;
                string LatestRibbonVersion = null;

                string UpdatesFolder = null;
                UpdatesFolder = MyDocsUpdatesPath + "\\RFTools Files\\Updates\\";
                // CreateDirectory creates every missing parent and does nothing if the folder
                // already exists. That guarantees the download target folder is there on every
                // shutdown.
                System.IO.Directory.CreateDirectory(UpdatesFolder);

                string UpdateIniPath = null;
                UpdateIniPath = UpdatesFolder + "Updates2016.ini";

                //check if ini exists
                if (File.Exists(UpdateIniPath))
                {
                    //***LATEST INSTALLED FILES ***

                    //read the installed versions from the ini file
                    CurrentParameterXfmrVersion = FileRoutines.GetValueFromUpdateIni("2016ParameterXfmr", UpdateIniPath);
                    CurrentAddinsVersion = FileRoutines.GetValueFromUpdateIni("2016AddIns", UpdateIniPath);
                    CurrentLibraryBridgeVersion = FileRoutines.GetValueFromUpdateIni("2016Bridge", UpdateIniPath);
                    CurrentLibraryFormGVersion = FileRoutines.GetValueFromUpdateIni("2016FormGraph", UpdateIniPath);
                    CurrentRibbonVersion = FileRoutines.GetValueFromUpdateIni("2016Ribbon", UpdateIniPath);
                }
                else
                {
                    //create the ini with the defaults set
                    FileRoutines.CreateNewUpdateIni();
                    // After CreateNewUpdateIni runs, the same five keys are read back. The key
                    // names match those read from the web ini, so each current value pairs with
                    // its latest value.
                    CurrentParameterXfmrVersion = FileRoutines.GetValueFromUpdateIni("2016ParameterXfmr", UpdateIniPath);
                    CurrentAddinsVersion = FileRoutines.GetValueFromUpdateIni("2016AddIns", UpdateIniPath);
                    CurrentLibraryBridgeVersion = FileRoutines.GetValueFromUpdateIni("2016Bridge", UpdateIniPath);
                    CurrentLibraryFormGVersion = FileRoutines.GetValueFromUpdateIni("2016FormGraph", UpdateIniPath);
                    CurrentRibbonVersion = FileRoutines.GetValueFromUpdateIni("2016Ribbon", UpdateIniPath);
                }


                string WebUpdateIniPath = null;
                WebUpdateIniPath = UpdatesFolder + "WebUpdates2016.ini";

                //get the ini file from the web and overwrite the local file
                try
                {
                    // WebClient uses the system default proxy with the current Windows
                    // credentials, so the download can pass through an authenticating proxy. Any
                    // failure is swallowed.
                    WebClient Client = new WebClient();
                    Client.Proxy = System.Net.WebRequest.DefaultWebProxy;
                    Client.Proxy.Credentials = CredentialCache.DefaultCredentials;

                    // DownloadFile overwrites the local WebUpdates2016.ini on success. If it
                    // fails, a copy left by an earlier successful download still exists and is
                    // read below. The fallback constants are therefore used only when no copy has
                    // ever been downloaded.
                    Client.DownloadFile("http://updates.example/files/WebUpdates2016.ini", WebUpdateIniPath);
                }
                catch (Exception)
                {
                    //An error occurred while downloading WebUpdates2016.ini
                }

                //check if webupdates ini exists
                if (File.Exists(WebUpdateIniPath))
                {
                    //read the published versions from the ini file
                    LatestParameterXfmrVersion = FileRoutines.GetValueFromUpdateIni("2016ParameterXfmr", WebUpdateIniPath);
                    LatestAddinsVersion = FileRoutines.GetValueFromUpdateIni("2016AddIns", WebUpdateIniPath);
                    LatestLibraryBridgeVersion = FileRoutines.GetValueFromUpdateIni("2016Bridge", WebUpdateIniPath);
                    LatestLibraryFormGVersion = FileRoutines.GetValueFromUpdateIni("2016FormGraph", WebUpdateIniPath);
                    LatestRibbonVersion = FileRoutines.GetValueFromUpdateIni("2016Ribbon", WebUpdateIniPath);
                }
                else
                {
                    //use our own in case there was a problem preventing the downloaded check or no internet
                    LatestParameterXfmrVersion = "2.0.0.03";
                    // These fallback versions are compared with the installed values exactly like
                    // downloaded ones would be.
                    LatestAddinsVersion = "2.0.0.03";
                    LatestLibraryBridgeVersion = "2.0.0.01";
                    LatestLibraryFormGVersion = "1.0.2.00";
                    LatestRibbonVersion = "2.0.0.00";

                }


                //declare filenames for error message
                string[] FilesToUpdateArray = null;

                // The array starts at length one, and each newer component resizes it to
                // FilesToUpdateIndex + 1, so after n hits it holds n names. With no hits it keeps
                // a single null slot, but only the counter decides what happens next.
                System.Array.Resize(ref FilesToUpdateArray, 1);

                int FilesToUpdateIndex = 0;


                FilesToUpdateIndex = 0;
                // The order of the checks fixes the order of the names. For example, if the
                // transformer and ribbon versions both compare as newer, the array ends as
                // [2016ParameterXfmr.dll, 2016Ribbon.dll] and FilesToUpdateIndex is 2.
                if (FileRoutines.IsNewerVersion(LatestParameterXfmrVersion, CurrentParameterXfmrVersion))
                {
                    //found a new version; add it to the list
                    System.Array.Resize(ref FilesToUpdateArray, FilesToUpdateIndex + 1);
                    FilesToUpdateArray[FilesToUpdateIndex] = "2016ParameterXfmr.dll";
                    FilesToUpdateIndex = FilesToUpdateIndex + 1;
                }

                if (FileRoutines.IsNewerVersion(LatestAddinsVersion, CurrentAddinsVersion))
                {
                    //found a new version; add it to the list
                    System.Array.Resize(ref FilesToUpdateArray, FilesToUpdateIndex + 1);
                    FilesToUpdateArray[FilesToUpdateIndex] = "2016AddIns.dll";
                    FilesToUpdateIndex = FilesToUpdateIndex + 1;
                }


                if (FileRoutines.IsNewerVersion(LatestLibraryBridgeVersion, CurrentLibraryBridgeVersion))
                {
                    //found a new version; add it to the list
                    System.Array.Resize(ref FilesToUpdateArray, FilesToUpdateIndex + 1);
                    FilesToUpdateArray[FilesToUpdateIndex] = "2016Bridge.dll";
                    FilesToUpdateIndex = FilesToUpdateIndex + 1;
                }

                if (FileRoutines.IsNewerVersion(LatestLibraryFormGVersion, CurrentLibraryFormGVersion))
                {
                    //found a new version; add it to the list
                    System.Array.Resize(ref FilesToUpdateArray, FilesToUpdateIndex + 1);
                    FilesToUpdateArray[FilesToUpdateIndex] = "2016FormGraph.dll";
                    FilesToUpdateIndex = FilesToUpdateIndex + 1;
                }


                // IsUpdateToRibbon records whether the ribbon assembly itself is among the
                // components that compared as newer.
                bool IsUpdateToRibbon = false;
                if (FileRoutines.IsNewerVersion(LatestRibbonVersion, CurrentRibbonVersion))
                {
                    //found a new version; add it to the list
                    System.Array.Resize(ref FilesToUpdateArray, FilesToUpdateIndex + 1);
                    FilesToUpdateArray[FilesToUpdateIndex] = "2016Ribbon.dll";
                    FilesToUpdateIndex = FilesToUpdateIndex + 1;
                    IsUpdateToRibbon = true;
                }



                // The prompt appears only when at least one component compared as newer. One
                // question covers all of them, and the collected file names are not shown to the
                // user.
                if (FilesToUpdateIndex == 0)
                {
                    //All up to date
                }
                else
                {
                    DialogResult result = MessageBox.Show("An updated version of Zenvarex Tools for Revit is available.  Would you like to update now?", "RF Tools Update", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1);


                    if (result == DialogResult.Yes)
                    {
                        // Only a Yes answer extracts and starts the updater. No changes nothing on
                        // disk here, so the same comparison runs again at the next shutdown.
                        WriteAndStartWebUpdater(UpdatesFolder);
                    }
                }
                #endregion
            }

            // Succeeded is returned whenever the update code finishes without throwing.
            // CheckRibbonUpdates has no catch of its own, so exceptions from it leave this method.
            return Autodesk.Revit.UI.Result.Succeeded;
        }


        /// <summary>
        /// Writes the web updater from within this dll to disk and starts it.
        /// </summary>
        /// <param name="UpdatesFolder">The folder My Documents\RFTools Files\Updates\.</param>
        internal static void WriteAndStartWebUpdater(string UpdatesFolder)
        {
            //generate the web updater from within this dll and write it to disk

            try
            {

                // The embedded executable goes to one of two folders, with the other as a
                // fallback, depending on whether the Updates path contains "C:".
                string filenameTheWebUpdater = UpdatesFolder + "2016DaltaZa.exe";

                // If the Updates folder is on C:, it is tried first, and C:\Temp is created and
                // used if that write throws. For any other path, such as a redirected My
                // Documents, C:\Temp is tried first and the Updates folder is the fallback.
                // WriteAllBytes overwrites any earlier copy.
                if (filenameTheWebUpdater.Contains("C:"))
                {
                    try
                    {
                        System.IO.File.WriteAllBytes(filenameTheWebUpdater, Revit.GARRILOR.Ribbon.Properties.Resources._2016DaltaZa);
                    }
                    catch (Exception)
                    {
                        System.IO.Directory.CreateDirectory(@"C:\Temp\");
                        filenameTheWebUpdater = @"C:\Temp\2016DaltaZa.exe";
                        // If this second write also throws, the outer catch reports the error and
                        // nothing is started.
                        System.IO.File.WriteAllBytes(filenameTheWebUpdater, Revit.GARRILOR.Ribbon.Properties.Resources._2016DaltaZa);
                    }
                }
                else
                {
                    try
                    {
                        System.IO.Directory.CreateDirectory(@"C:\Temp\");
                        filenameTheWebUpdater = @"C:\Temp\2016DaltaZa.exe";
                        System.IO.File.WriteAllBytes(filenameTheWebUpdater, Revit.GARRILOR.Ribbon.Properties.Resources._2016DaltaZa);
                    }
                    catch (Exception)
                    {
                        // This fallback write is not guarded separately, so a failure here goes to
                        // the outer catch and no updater is started.
                        filenameTheWebUpdater = UpdatesFolder + "2016DaltaZa.exe";
                        System.IO.File.WriteAllBytes(filenameTheWebUpdater, Revit.GARRILOR.Ribbon.Properties.Resources._2016DaltaZa);
                    }
                }

                string TheRibbonLocation = typeof(GARRILORRibbon).Assembly.Location.Replace("2016Ribbon.dll", "2016Ribbon.dll");

                bool CheckForUpdatesCopy = false;

                ProcessStartInfo startInfo = new ProcessStartInfo();
                // With UseShellExecute the shell launches the file, including any elevation the
                // executable requests.
                startInfo.UseShellExecute = true;
                startInfo.FileName = filenameTheWebUpdater;

                if (CheckForUpdatesCopy == false)
                {
                    try
                    {
                        // Process.Start does not wait for the updater, so Revit goes on shutting
                        // down while the updater runs on its own.
                        Process.Start(startInfo);
                    }
                    catch (Exception)
                    {
                        // The retry clears the verb so the shell uses the file's default action.
                        // If this start also throws, the outer catch shows the message.
                        startInfo.Verb = "";
                        Process.Start(startInfo);
                    }

                }
            }
            catch (Exception ex)
            {
                // Only the exception message is shown, and the method never rethrows, so a failed
                // update cannot stop Revit's shutdown.
                MessageBox.Show("Unable to start the updater: " + ex.Message, "RF Tools Update");
            }
        }


        /// <summary>
        /// This creates the RF Tools for Revit Ribbon.
        /// </summary>
        /// <param name="application">The UIControlledApplication that is started.</param>
        /// <remarks></remarks>
        private void CreateGARRILORRibbon(Autodesk.Revit.UI.UIControlledApplication application)
        {
            // All buttons share one contextual help object. Its path is built by replacing this
            // assembly's file name with the relative path of the help page. If the assembly has
            // another file name, Replace finds nothing and the help URL stays the assembly path
            // itself.
            string helpFilename = typeof(GARRILORRibbon).Assembly.Location.Replace("2016Ribbon.dll", "Help/LorvoVex2016Help.htm");
            var helpContext = new ContextualHelp(ContextualHelpType.Url, helpFilename);


            // VersionNumber is Revit's release year as a string and is compared exactly with
            // VersionYear. Any other release shows a message and builds no ribbon, while OnStartup
            // still returns Succeeded.
            if (!application.ControlledApplication.VersionNumber.Equals(VersionYear))
            {

                MessageBox.Show("This version of Revit appears to be unsupported by this application.  Please contact the supplier if you feel you have received this in error.", "RFTools Version Exception");
                return;
            }

            //Settings for showing or hiding buttons from the RFSettings.ini


            #region ReadingSettingsIni

            bool CGMode = false;
            // Both flags are fixed here rather than read from the ini. CGMode false selects the
            // user-named tab below. ShowContextualHelp true attaches help to the buttons and makes
            // the Settings panel appear.
            bool ShowContextualHelp = false;

            CGMode = false;
            ShowContextualHelp = true;

            string MyDocsPath;

            //Determine the path to My Documents
            MyDocsPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal);

            string RFFilesFolder = null;
            RFFilesFolder = MyDocsPath + "\\RFTools Files\\";

            // Failure to create the folder is ignored. ReadValueFromIni then finds no ini and
            // returns empty strings, so every button defaults to shown under the default tab name.
            try
            {
                Directory.CreateDirectory(RFFilesFolder);
            }
            catch (Exception)
            {
            }

            #endregion


            //Use Settings from the RFSettings.ini

            string RFSettingsIniPath = RFFilesFolder + "RFSettings.ini";

            //special case where they have specified to read the settings from another file

            if (ReadValueFromIni("UseNetworkSettings", RFSettingsIniPath).ToLower() == "true")
            {
                // The toggle is compared case-insensitively, so "TRUE" and "True" both redirect.
                // The path is taken exactly as written after the key, and the redirect is applied
                // once: the network file's own UseNetworkSettings is not followed.
                RFSettingsIniPath = ReadValueFromIni("NetworkSettingsFilePath", RFSettingsIniPath);
            }


            // A missing or empty ToolBarName falls back to a fixed default tab name.
            string RFToolbarName = ReadValueFromIni("ToolBarName", RFSettingsIniPath);
            if (String.IsNullOrEmpty(RFToolbarName))
            {
                RFToolbarName = "RF Tools";
            }

            bool RFParameterTransformer;
            // Every button toggle uses the same rule: the button is hidden only when its value is
            // "false" in any letter case. A missing key, a missing file, or any other text such as
            // "no" or "0" leaves it shown. ReadValueFromIni never returns null, so ToLower cannot
            // throw here.
            if (ReadValueFromIni("ShowButton_ParameterTransformer", RFSettingsIniPath).ToLower() == "false")
            {
                RFParameterTransformer = false;
            }
            else
            {
                RFParameterTransformer = true;
            }

            bool RF3DSection;
            if (ReadValueFromIni("ShowButton_3DSections", RFSettingsIniPath).ToLower() == "false")
            {
                RF3DSection = false;

            }
            else
            {
                RF3DSection = true;
            }


            bool RFParameterScheduler;
            if (ReadValueFromIni("ShowButton_ParameterScheduler", RFSettingsIniPath).ToLower() == "false")
            {
                RFParameterScheduler = false;

            }
            else
            {
                RFParameterScheduler = true;
            }


            bool RFProjectSetup;
            if (ReadValueFromIni("ShowButton_ProjectSetup", RFSettingsIniPath).ToLower() == "false")
            {
                RFProjectSetup = false;

            }
            else
            {
                RFProjectSetup = true;
            }


            bool RFParameterLinker;
            if (ReadValueFromIni("ShowButton_ParameterLinker", RFSettingsIniPath).ToLower() == "false")
            {
                RFParameterLinker = false;

            }
            else
            {
                RFParameterLinker = true;
            }

            bool RFDraftXL;
            if (ReadValueFromIni("ShowButton_DraftXL", RFSettingsIniPath).ToLower() == "false")
            {
                RFDraftXL = false;

            }
            else
            {
                RFDraftXL = true;
            }

            bool RFElementTag;
            if (ReadValueFromIni("ShowButton_ElementTag", RFSettingsIniPath).ToLower() == "false")
            {
                RFElementTag = false;

            }
            else
            {
                RFElementTag = true;
            }

            bool RFOpenProjectFolder;
            if (ReadValueFromIni("ShowButton_ProjectFolder", RFSettingsIniPath).ToLower() == "false")
            {
                RFOpenProjectFolder = false;

            }
            else
            {
                RFOpenProjectFolder = true;
            }

            bool RFRayCast;
            if (ReadValueFromIni("ShowButton_RayCastTools", RFSettingsIniPath).ToLower() == "false")
            {
                RFRayCast = false;

            }
            else
            {
                RFRayCast = true;
            }

            bool RFZoomToSelection;
            if (ReadValueFromIni("ShowButton_ZoomSelection", RFSettingsIniPath).ToLower() == "false")
            {
                RFZoomToSelection = false;

            }
            else
            {
                RFZoomToSelection = true;
            }

            bool RFOpenLinkCAD;
            if (ReadValueFromIni("ShowButton_OpenCADLink", RFSettingsIniPath).ToLower() == "false")
            {
                RFOpenLinkCAD = false;

            }
            else
            {
                RFOpenLinkCAD = true;
            }

            bool RFCircuiting;
            if (ReadValueFromIni("ShowButton_Circuiting", RFSettingsIniPath).ToLower() == "false")
            {
                RFCircuiting = false;

            }
            else
            {
                RFCircuiting = true;
            }

            bool RFFreeMove;
            if (ReadValueFromIni("ShowButton_FreeMove", RFSettingsIniPath).ToLower() == "false")
            {
                RFFreeMove = false;

            }
            else
            {
                RFFreeMove = true;
            }

            bool RFSpaceZoneTools;
            if (ReadValueFromIni("ShowButton_SpaceAndZoneTools", RFSettingsIniPath).ToLower() == "false")
            {
                RFSpaceZoneTools = false;

            }
            else
            {
                RFSpaceZoneTools = true;
            }

            bool ShowCustomizeTool;
            // The ShowButton_GetUpdates key is stored in ShowCustomizeTool and controls only the
            // Get Updates button. The Customize Toolbar button has no key and is always added with
            // the Settings panel.
            if (ReadValueFromIni("ShowButton_GetUpdates", RFSettingsIniPath).ToLower() == "false")
            {
                ShowCustomizeTool = false;

            }
            else
            {
                ShowCustomizeTool = true;
            }

            bool ShowLicensingTool;
            // ShowButton_Licensing follows the same "false"-only rule and controls the
            // Licensing/Activation button in the Settings panel.
            if (ReadValueFromIni("ShowButton_Licensing", RFSettingsIniPath).ToLower() == "false")
            {
                ShowLicensingTool = false;

            }
            else
            {
                ShowLicensingTool = true;
            }


            //Update Libarary and DLL path so that it is always based on location of this ribbon
            string FilenameNewLibrary = typeof(GARRILORRibbon).Assembly.Location.Replace("2016Ribbon.dll", "2016Bridge.dll");

            string tabName;
            //choose the tab name
            if (CGMode)
            {
                tabName = "GARNETRA";
            }
            else
            {
                // CGMode is assigned false above, so this branch is the one taken: the tab uses
                // the configured name, and the command library may be redirected to an updated
                // copy.
                tabName = RFToolbarName;

                MyDocsPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal);

                string UpdatesFolderLib = null;

                //use an updated library if one is present
                UpdatesFolderLib = MyDocsPath + "\\RFTools Files\\Updates\\2016UpdatedLibraries\\2016Bridge.dll";
                // Redirect order: an updated 2016Bridge.dll under My Documents wins, then one in a
                // fixed folder on C:, and otherwise the copy beside this assembly. Every command
                // button below, except Get Updates and Documentation, loads its class from
                // whichever path is chosen here.
                if (System.IO.File.Exists(UpdatesFolderLib))
                {
                    FilenameNewLibrary = UpdatesFolderLib;
                }
                else if (File.Exists(@"C:\RFTools\2016UpdatedLibraries\2016Bridge.dll"))
                {
                    UpdatesFolderLib = @"C:\RFTools\2016UpdatedLibraries\2016Bridge.dll";
                    FilenameNewLibrary = UpdatesFolderLib;
                }




            }



            //Create Ribbon Tab

            //Create Shared Tools pane
            application.CreateRibbonTab(tabName);

            string SharedToolsPaneName = "Shared Tools";

            RibbonPanel SharedToolsPanel = null;

            // The Shared Tools panel exists only if at least one of its tools is enabled. Every
            // later use of SharedToolsPanel sits under one of these same flags, so it is never
            // reached while the panel is null. For bools, | gives the same result as ||.
            if (RFRayCast | RFZoomToSelection | RFOpenLinkCAD | RFOpenProjectFolder | RFDraftXL | RFParameterLinker | RFParameterScheduler | RF3DSection | RFParameterTransformer | RFElementTag | RFProjectSetup)
            {
                SharedToolsPanel = application.CreateRibbonPanel(tabName, SharedToolsPaneName);
            }


            if (RFParameterTransformer)
            {
                // PushButtonData takes an internal name, a label (the newline splits it over two
                // lines in the large view), the assembly path and the full name of the class Revit
                // runs on click. Internal names must be unique within the panel.
                PushButtonData parametertransform = new PushButtonData("ParameterTransformer", "Parameter\nTransformer", FilenameNewLibrary, "Revit.GARRILOR.Updateparametermodifier");
                // AddItem returns a RibbonItem, and the cast to PushButton is what allows the
                // tooltip and images to be set after the button is created.
                PushButton parametertransformbutton = SharedToolsPanel.AddItem(parametertransform) as PushButton;
                parametertransformbutton.ToolTip = "Export and import data to/from Excel. Advanced filtering of elements based on parameter or property values.  Modify parameter data of multiple families and categories simultaneously.";
                // LoadBitmap turns each GDI bitmap resource into the WPF BitmapSource the ribbon
                // needs: 16-pixel images go to Image and 32-pixel images to LargeImage.
                parametertransformbutton.Image = LoadBitmap(Ribbon.Properties.Resources.ParameterTransformer16);
                parametertransformbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.ParameterTransformer32);
                if (ShowContextualHelp)
                {
                    parametertransformbutton.SetContextualHelp(helpContext);
                }

            }


            if (RF3DSection)
            {
                // A pulldown has no command of its own. Its entries are added only after it is
                // placed, because AddPushButton is called on the created PulldownButton, not on
                // the data object.
                PulldownButtonData create3dviews = new PulldownButtonData("3DViews", "3D Sections");
                create3dviews.ToolTip = "Create custom 3D section boxes for coordination";
                create3dviews.Image = LoadBitmap(Ribbon.Properties.Resources.SectionBox16);
                create3dviews.LargeImage = LoadBitmap(Ribbon.Properties.Resources.SectionBox32);

                if (ShowContextualHelp)
                {
                    create3dviews.SetContextualHelp(helpContext);
                }

                PulldownButton create3dviewsbutton = SharedToolsPanel.AddItem(create3dviews) as PulldownButton;

                // Each entry in the pulldown runs a different class from the same library. The
                // first two entries share images and differ only in whether the cut plane is
                // shown.
                PushButton create3dviewsbuttondrawbox = create3dviewsbutton.AddPushButton(new PushButtonData("3DBox", "Draw Box", FilenameNewLibrary, "Revit.GARRILOR.UpdateCreate3DViewsDrawBox"));
                create3dviewsbuttondrawbox.ToolTip = "Draw a rectangle to create a 3D Section Box of your selection based on the current view range.";
                create3dviewsbuttondrawbox.LargeImage = LoadBitmap(Ribbon.Properties.Resources.SectionBox32);
                create3dviewsbuttondrawbox.Image = LoadBitmap(Ribbon.Properties.Resources.SectionBox16);
                if (ShowContextualHelp)
                {
                    create3dviewsbuttondrawbox.SetContextualHelp(helpContext);
                }

                PushButton create3dviewsbuttondrawbox2 = create3dviewsbutton.AddPushButton(new PushButtonData("3DBoxShowCutPlane", "Draw Box (Show Cut Plane)", FilenameNewLibrary, "Revit.GARRILOR.UpdateCreate3DViewsDrawBoxShowCutPlane"));
                create3dviewsbuttondrawbox2.ToolTip = "Draw a rectangle to create a 3D Section Box of your selection based on the current view range.  Show the cut plane of the current view range.";
                create3dviewsbuttondrawbox2.LargeImage = LoadBitmap(Ribbon.Properties.Resources.SectionBox32);
                create3dviewsbuttondrawbox2.Image = LoadBitmap(Ribbon.Properties.Resources.SectionBox16);
                if (ShowContextualHelp)
                {
                    create3dviewsbuttondrawbox2.SetContextualHelp(helpContext);
                }


                PushButton create3dviewsbuttonselectdbutton = create3dviewsbutton.AddPushButton(new PushButtonData("SelectedItems", "Selected Items", FilenameNewLibrary, "Revit.GARRILOR.UpdateCreate3DViewsSelectedItems"));
                create3dviewsbuttonselectdbutton.ToolTip = "Create a 3D Section Box around your selected items";
                create3dviewsbuttonselectdbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.SectionBox32);
                create3dviewsbuttonselectdbutton.Image = LoadBitmap(Ribbon.Properties.Resources.SectionBox16);
                if (ShowContextualHelp)
                {
                    create3dviewsbuttonselectdbutton.SetContextualHelp(helpContext);
                }


                PushButton create3dviewsbuttoncurlevelbutton = create3dviewsbutton.AddPushButton(new PushButtonData("3DLevelOnly", "Current Level", FilenameNewLibrary, "Revit.GARRILOR.UpdateCreate3DViewsLevelOnly"));
                create3dviewsbuttoncurlevelbutton.ToolTip = "Create a new 3D View for the current level";
                create3dviewsbuttoncurlevelbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.FloorPlan3D32);
                create3dviewsbuttoncurlevelbutton.Image = LoadBitmap(Ribbon.Properties.Resources.FloorPlan3D16);
                if (ShowContextualHelp)
                {
                    create3dviewsbuttoncurlevelbutton.SetContextualHelp(helpContext);
                }

                PushButton create3dviewsbuttoncurlevelceilingbutton = create3dviewsbutton.AddPushButton(new PushButtonData("3DCeiling", "Current Level Ceiling", FilenameNewLibrary, "Revit.GARRILOR.UpdateCreate3DViewsCeiling"));
                create3dviewsbuttoncurlevelceilingbutton.ToolTip = "Create a new 3D View for the ceiling space of the current level (Use tool in 3D view or other non-plan view to create for all levels)";
                create3dviewsbuttoncurlevelceilingbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.CeilingSlice32);
                create3dviewsbuttoncurlevelceilingbutton.Image = LoadBitmap(Ribbon.Properties.Resources.CeilingSlice16);
                if (ShowContextualHelp)
                {
                    create3dviewsbuttoncurlevelceilingbutton.SetContextualHelp(helpContext);
                }

                PushButton create3dviewsbuttonallslicesbutton = create3dviewsbutton.AddPushButton(new PushButtonData("3DLevels", "All Levels", FilenameNewLibrary, "Revit.GARRILOR.UpdateCreate3DViews"));
                create3dviewsbuttonallslicesbutton.ToolTip = "Create a new 3D View for each level in the project";
                create3dviewsbuttonallslicesbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.LevelSlice32);
                create3dviewsbuttonallslicesbutton.Image = LoadBitmap(Ribbon.Properties.Resources.LevelSlice16);
                if (ShowContextualHelp)
                {
                    create3dviewsbuttonallslicesbutton.SetContextualHelp(helpContext);
                }

            }

            if (RFParameterScheduler)
            {
                PushButtonData ParamSchedButton = new PushButtonData("ParamScheduler", "Parameter\nScheduler", FilenameNewLibrary, "Revit.GARRILOR.UpdateFamilyParamScheduler");
                ParamSchedButton.Image = LoadBitmap(Ribbon.Properties.Resources.ParameterScheduler16);
                ParamSchedButton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.ParameterScheduler32);
                ParamSchedButton.ToolTip = "Import, export, and transfer Shared Parameters between projects, families, and Shared Parameter Files.";
                if (ShowContextualHelp)
                {
                    ParamSchedButton.SetContextualHelp(helpContext);
                }

                // Here the properties are set on the data object before AddItem, unlike the
                // transformer button. Revit carries them over when it creates the button, so both
                // orders give the same result.
                PushButton ParamSchedButtonbutton = SharedToolsPanel.AddItem(ParamSchedButton) as PushButton;
            }

            if (RFProjectSetup)
            {
                PushButtonData ProjectSetupButton = new PushButtonData("ProjectSetup", "Project\nSetup", FilenameNewLibrary, "Revit.GARRILOR.UpdateCreateViewsAndSheets");
                ProjectSetupButton.ToolTip = "Automate project setup including sheets and views from templates or Excel list.";
                ProjectSetupButton.Image = LoadBitmap(Ribbon.Properties.Resources.ProjectSetup16);
                ProjectSetupButton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.ProjectSetup32);
                if (ShowContextualHelp)
                {
                    ProjectSetupButton.SetContextualHelp(helpContext);
                }

                PushButton ProjectSetupButtonbutton = SharedToolsPanel.AddItem(ProjectSetupButton) as PushButton;
            }

            if (RFParameterLinker)
            {
                PushButtonData ParameterLinker = new PushButtonData("ParameterLinker", "Parameter\nLinker", FilenameNewLibrary, "Revit.GARRILOR.UpdatePLinker");
                ParameterLinker.ToolTip = "Link parameter values and synchronize between elements including reading from those in linked models.  Link diagrams to floor plans, rooms to spaces, and more.";
                ParameterLinker.Image = LoadBitmap(Ribbon.Properties.Resources.Parameter_Linker16);
                ParameterLinker.LargeImage = LoadBitmap(Ribbon.Properties.Resources.Parameter_Linker32);
                if (ShowContextualHelp)
                {
                    ParameterLinker.SetContextualHelp(helpContext);
                }

                PushButton ParameterLinkerbutton = SharedToolsPanel.AddItem(ParameterLinker) as PushButton;

            }




            if (RFDraftXL)
            {
                PushButtonData converXLbutton = new PushButtonData("DraftXL", "DraftXL", FilenameNewLibrary, "Revit.GARRILOR.UpdateDXL");
                converXLbutton.ToolTip = "Convert Excel File to Revit Drafting View or CAD File";
                converXLbutton.Image = LoadBitmap(Ribbon.Properties.Resources.DraftXL16);
                converXLbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.DraftXL32);
                if (ShowContextualHelp)
                {
                    converXLbutton.SetContextualHelp(helpContext);
                }

                PushButton converXLbuttonButton = SharedToolsPanel.AddItem(converXLbutton) as PushButton;

            }

            if (RFElementTag)
            {
                PushButtonData elementtagbutton = new PushButtonData("ElementTag", "Element\nTagger", FilenameNewLibrary, "Revit.GARRILOR.UpdateElementTag");
                elementtagbutton.ToolTip = "Tag all elements in multiple views and define preset tags with preset offsets.";
                elementtagbutton.Image = LoadBitmap(Ribbon.Properties.Resources.ElementTagger16);
                elementtagbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.ElementTagger32);
                if (ShowContextualHelp)
                {
                    elementtagbutton.SetContextualHelp(helpContext);
                }

                PushButton elementtagbuttonButton = SharedToolsPanel.AddItem(elementtagbutton) as PushButton;

            }


            if (RFOpenProjectFolder)
            {
                PushButtonData OpenProjectFolder = new PushButtonData("OpenProjectFolder", "Project\nFolder", FilenameNewLibrary, "Revit.GARRILOR.UpdateOpenProjectFolder");
                OpenProjectFolder.ToolTip = "Open Project Folder";
                OpenProjectFolder.Image = LoadBitmap(Ribbon.Properties.Resources.folder16);
                OpenProjectFolder.LargeImage = LoadBitmap(Ribbon.Properties.Resources.folder32);
                if (ShowContextualHelp)
                {
                    OpenProjectFolder.SetContextualHelp(helpContext);
                }

                PushButton OpenProjectFolderbutton = SharedToolsPanel.AddItem(OpenProjectFolder) as PushButton;
            }




            // The three ray-cast related items share one vertical stack. AddStackedItems takes two
            // or three items, so the branches below stack two or three enabled items and use plain
            // AddItem for a single one.
            if (RFRayCast | RFZoomToSelection | RFOpenLinkCAD)
            {
                PulldownButtonData raytracetoolsbutton = new PulldownButtonData("RayCastTools", "Ray Cast Tools");
                raytracetoolsbutton.ToolTip = "Cast vector rays to find closest geometry for moving or hosting.";
                raytracetoolsbutton.Image = LoadBitmap(Ribbon.Properties.Resources.RaytraceCreator16);
                raytracetoolsbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.RaytraceCreator32);
                if (ShowContextualHelp)
                {
                    raytracetoolsbutton.SetContextualHelp(helpContext);
                }


                // Both push button data objects are built even if they are not placed; the branch
                // below decides which ones go on the panel.
                PushButtonData ZoomSelected = new PushButtonData("ZoomSelection", "Zoom Selection", FilenameNewLibrary, "Revit.GARRILOR.UpdateShowSelection");
                ZoomSelected.ToolTip = "Zoom to fit around current selected elements";
                ZoomSelected.Image = LoadBitmap(Ribbon.Properties.Resources.magnify16);
                ZoomSelected.LargeImage = LoadBitmap(Ribbon.Properties.Resources.magnify32);
                if (ShowContextualHelp)
                {
                    ZoomSelected.SetContextualHelp(helpContext);
                }

                PushButtonData OpenSelectedLink = new PushButtonData("OpenCADLink", "Open CAD Link", FilenameNewLibrary, "Revit.GARRILOR.UpdateOpenSelectedLink");
                OpenSelectedLink.ToolTip = "Open selected linked CAD file for editing.";
                OpenSelectedLink.LargeImage = LoadBitmap(Ribbon.Properties.Resources.LinkCAD32);
                OpenSelectedLink.Image = LoadBitmap(Ribbon.Properties.Resources.LinkCAD16);
                if (ShowContextualHelp)
                {
                    OpenSelectedLink.SetContextualHelp(helpContext);
                }

                PulldownButton RayCastbutton = null;

                // All eight on/off combinations are covered, and every branch with RFRayCast true
                // assigns RayCastbutton, which the block below relies on. For example, with
                // RayCast on, Zoom off and CAD on, the pulldown is stacked over the CAD button and
                // RayCastbutton is item 0.
                if (RFRayCast && RFZoomToSelection && RFOpenLinkCAD)
                {
                    IList<RibbonItem> rayruler = SharedToolsPanel.AddStackedItems(raytracetoolsbutton, ZoomSelected, OpenSelectedLink);
                    // Stacked items come back in the order they were passed, so index 0 is the
                    // pulldown.
                    RayCastbutton = rayruler[0] as PulldownButton;
                    PushButton ZoomSelectedbutton = rayruler[1] as PushButton;
                    PushButton OpenLinkCADbutton = rayruler[2] as PushButton;
                }
                else if (RFRayCast && RFZoomToSelection != false && !RFOpenLinkCAD)
                {
                    IList<RibbonItem> rayruler = SharedToolsPanel.AddStackedItems(raytracetoolsbutton, ZoomSelected);
                    RayCastbutton = rayruler[0] as PulldownButton;
                    PushButton ZoomSelectedbutton = rayruler[1] as PushButton;
                }
                else if (RFRayCast && !RFZoomToSelection && !RFOpenLinkCAD)
                {
                    RayCastbutton = SharedToolsPanel.AddItem(raytracetoolsbutton) as PulldownButton;
                }

                else if (RFRayCast && !RFZoomToSelection && RFOpenLinkCAD)
                {
                    IList<RibbonItem> rayruler = SharedToolsPanel.AddStackedItems(raytracetoolsbutton, OpenSelectedLink);
                    RayCastbutton = rayruler[0] as PulldownButton;
                    PushButton OpenLinkCADbutton = rayruler[1] as PushButton;
                }

                else if (!RFRayCast && RFZoomToSelection != false && RFOpenLinkCAD)
                {
                    IList<RibbonItem> rayruler = SharedToolsPanel.AddStackedItems(ZoomSelected, OpenSelectedLink);
                    PushButton ZoomSelectedbutton = rayruler[0] as PushButton;
                    PushButton OpenLinkCADbutton = rayruler[1] as PushButton;
                }

                else if (!RFRayCast && RFZoomToSelection != false && !RFOpenLinkCAD)
                {
                    PushButton ZoomSelectedbutton = SharedToolsPanel.AddItem(ZoomSelected) as PushButton;
                }

                else if (!RFRayCast && !RFZoomToSelection && RFOpenLinkCAD)
                {
                    PushButton OpenLinkCADbutton = SharedToolsPanel.AddItem(OpenSelectedLink) as PushButton;
                }
                else
                {
                    //none selected; don't offer anything
                }




                // This block runs only when the pulldown was placed, and every such branch above
                // assigned RayCastbutton, so it is not null here.
                if (RFRayCast)
                {
                    // Four commands go into the ray-cast pulldown, each with its own internal name
                    // and its own class in the command library.
                    PushButton Movedownbutton = RayCastbutton.AddPushButton(new PushButtonData("RayCastMoveDown", "Ray Cast Move - Down", FilenameNewLibrary, "Revit.GARRILOR.UpdateRaytraceMoveDown"));
                    Movedownbutton.ToolTip = "Move element down to nearest surface (e.g. Roof or Site Topography).  Note: Some constraints or family editor templates used may prevent elements from moving.";
                    Movedownbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.RaytraceMoveDown32red);
                    Movedownbutton.Image = LoadBitmap(Ribbon.Properties.Resources.RaytraceMoveDown16red);
                    if (ShowContextualHelp)
                    {
                        Movedownbutton.SetContextualHelp(helpContext);
                    }

                    PushButton Moveupbutton = RayCastbutton.AddPushButton(new PushButtonData("RayCasteMoveUp", "Ray Cast Move - Up", FilenameNewLibrary, "Revit.GARRILOR.UpdateRaytraceMoveUp"));
                    Moveupbutton.ToolTip = "Move element up to nearest surface (e.g. Ceiling or Floor).  Note: Some constraints or family editor templates used may prevent elements from moving.";
                    Moveupbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.RaytraceMoveUp32red);
                    Moveupbutton.Image = LoadBitmap(Ribbon.Properties.Resources.RaytraceMoveUp16red);
                    if (ShowContextualHelp)
                    {
                        Moveupbutton.SetContextualHelp(helpContext);
                    }

                    PushButton Movelrbutton = RayCastbutton.AddPushButton(new PushButtonData("RayCastMoveToClosestWall", "Ray Cast Move - Closest Wall", FilenameNewLibrary, "Revit.GARRILOR.UpdateRaytraceMoveToClosestWall"));
                    Movelrbutton.ToolTip = "Move element to nearest wall.";
                    Movelrbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.RaytraceMoveLeftRight32);
                    Movelrbutton.Image = LoadBitmap(Ribbon.Properties.Resources.RaytraceMoveLeftRight16);
                    if (ShowContextualHelp)
                    {
                        Movelrbutton.SetContextualHelp(helpContext);
                    }

                    PushButton RayCastCopybutton = RayCastbutton.AddPushButton(new PushButtonData("RayCastElementCopy", "Ray Cast Element Copy: Windows", FilenameNewLibrary, "Revit.GARRILOR.UpdateRaytraceCopyWindows"));
                    RayCastCopybutton.ToolTip = "Energy Modeling Tool: Copy windows from linked model to walls in current model.";
                    RayCastCopybutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.CopyWindows32);
                    RayCastCopybutton.Image = LoadBitmap(Ribbon.Properties.Resources.CopyWindows16);
                    if (ShowContextualHelp)
                    {
                        RayCastCopybutton.SetContextualHelp(helpContext);
                    }
                }



            }





            //Add a panel for electrical and MEP specific tools
            string MEPToolsPaneName = "MEP Tools";

            RibbonPanel MEPToolsPanel = null;

            // The MEP Tools panel appears only if one of its three tools is on. The same condition
            // guards the block below, which uses MEPToolsPanel.
            if (RFCircuiting | RFFreeMove | RFSpaceZoneTools )
            {
                MEPToolsPanel = application.CreateRibbonPanel(tabName, MEPToolsPaneName);

                // Users whose upper-cased domain name contains the fixed fragment get an extra
                // Power Suite button. It is added before the stack, so it comes first in the
                // panel.
                if (System.Environment.UserDomainName.ToUpper().Contains("GARNETRA"))
                {
                    ButtonData powersuite = new PushButtonData("PowerSuite", "Power Suite", FilenameNewLibrary, "Revit.GARRILOR.UpdatePowerSuite");
                    // The Power Suite button gets images and a tooltip but no contextual help.
                    PushButton powersuitebutton = MEPToolsPanel.AddItem(powersuite) as PushButton;
                    powersuitebutton.ToolTip = "Open Power Suite";
                    powersuitebutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.PowerSuiteLogo32b);
                    powersuitebutton.Image = LoadBitmap(Ribbon.Properties.Resources.RFLogo16);
                }

            }






            if (RFCircuiting | RFFreeMove | RFSpaceZoneTools )
            {
                // The Circuiting pulldown data is built even when circuiting is off, but only
                // branches with RFCircuiting true place it.
                PulldownButtonData panelschedulebutton = new PulldownButtonData("Circuiting", "Circuiting");
                panelschedulebutton.ToolTip = "Circuiting Tools";
                panelschedulebutton.Image = LoadBitmap(Ribbon.Properties.Resources.CktMove16);
                panelschedulebutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.CktMove32);
                if (ShowContextualHelp)
                {
                    panelschedulebutton.SetContextualHelp(helpContext);
                }


                // Free Move and Space And Zone Tools are plain buttons that sit beside the
                // Circuiting pulldown in the stack.
                PushButtonData fm = new PushButtonData("FreeMove", "Free Move" , FilenameNewLibrary, "Revit.GARRILOR.UpdateFreeMove");
                fm.ToolTip = "Move elements freely without losing circuit information.  NOTE: Certain constraints set within the family editor may prevent some types of elements from being moved away from their host.";
                fm.Image = LoadBitmap(Ribbon.Properties.Resources.move16);
                fm.LargeImage = LoadBitmap(Ribbon.Properties.Resources.move32);
                if (ShowContextualHelp)
                {
                    fm.SetContextualHelp(helpContext);
                }



                PushButtonData spaceandzonetoolsmain = new PushButtonData("SpaceAndZoneTools", "Space And Zone Tools", FilenameNewLibrary, "Revit.GARRILOR.UpdateSpaceAndZoneTools");
                spaceandzonetoolsmain.Image = LoadBitmap(Ribbon.Properties.Resources.RFLogo16);
                spaceandzonetoolsmain.LargeImage = LoadBitmap(Ribbon.Properties.Resources.RFLogo32);
                spaceandzonetoolsmain.ToolTip = "Tools for creating and naming spaces and zones.";
                if (ShowContextualHelp)
                {
                    spaceandzonetoolsmain.SetContextualHelp(helpContext);
                }

                PulldownButton panelschedulebuttonbutton = null;

                // Same stacking scheme as the ray-cast group; & on bools gives the same result as
                // &&. Every branch with RFCircuiting true assigns panelschedulebuttonbutton for
                // the block below.
                if (RFCircuiting & RFFreeMove & RFSpaceZoneTools )
                {
                    IList<RibbonItem> pulldown = MEPToolsPanel.AddStackedItems(panelschedulebutton, fm, spaceandzonetoolsmain);
                    panelschedulebuttonbutton = pulldown[0] as PulldownButton;

                }
                else if (RFCircuiting && RFFreeMove != false && !RFSpaceZoneTools )
                {
                    IList<RibbonItem> pulldown = MEPToolsPanel.AddStackedItems(panelschedulebutton, fm);
                    panelschedulebuttonbutton = pulldown[0] as PulldownButton;
                }
                else if (RFCircuiting && !RFFreeMove && !RFSpaceZoneTools )
                {
                    panelschedulebuttonbutton = MEPToolsPanel.AddItem(panelschedulebutton) as PulldownButton;


                }
                else if (RFCircuiting && !RFFreeMove && RFSpaceZoneTools )
                {
                    IList<RibbonItem> pulldown = MEPToolsPanel.AddStackedItems(panelschedulebutton, spaceandzonetoolsmain);
                    panelschedulebuttonbutton = pulldown[0] as PulldownButton;
                }
                else if (!RFCircuiting && RFFreeMove != false && RFSpaceZoneTools )
                {
                    // With circuiting off the pulldown is never placed, so no variable for it is
                    // kept.
                    IList<RibbonItem> pulldown = MEPToolsPanel.AddStackedItems(fm, spaceandzonetoolsmain);
                }
                else if (!RFCircuiting && RFFreeMove != false && !RFSpaceZoneTools )
                {
                    PushButton fmbutton = MEPToolsPanel.AddItem(fm) as PushButton;
                }
                else if (!RFCircuiting && !RFFreeMove && RFSpaceZoneTools )
                {
                    PushButton spaceandzonetoolsmainbutton = MEPToolsPanel.AddItem(spaceandzonetoolsmain) as PushButton;
                }
                else
                {
                }





                // The four circuit commands go into the Circuiting pulldown only after the
                // pulldown has been placed on the panel.
                if (RFCircuiting)
                {
                    PushButton RemoveCktbutton = panelschedulebuttonbutton.AddPushButton(new PushButtonData("RemoveFromCkt", "Remove From Circuit", FilenameNewLibrary, "Revit.GARRILOR.UpdateRemoveFromCkt"));
                    RemoveCktbutton.ToolTip = "Remove selected elements from circuits";
                    RemoveCktbutton.Image = LoadBitmap(Ribbon.Properties.Resources.Disconnect16);
                    RemoveCktbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.Disconnect32);
                    if (ShowContextualHelp)
                    {
                        RemoveCktbutton.SetContextualHelp(helpContext);
                    }

                    PushButton MergeCktsbutton = panelschedulebuttonbutton.AddPushButton(new PushButtonData("MergeCkts", "Merge/Move Circuits", FilenameNewLibrary, "Revit.GARRILOR.UpdateMergeCkts"));
                    MergeCktsbutton.ToolTip = "Merge selected circuits or move all circuits to a new panel";
                    MergeCktsbutton.Image = LoadBitmap(Ribbon.Properties.Resources.CktMove16);
                    MergeCktsbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.CktMove32);
                    if (ShowContextualHelp)
                    {
                        MergeCktsbutton.SetContextualHelp(helpContext);
                    }

                    PushButton CktNameAndRatingbutton = panelschedulebuttonbutton.AddPushButton(new PushButtonData("CktNameAndRating", "SPARE Rating/Rename", FilenameNewLibrary, "Revit.GARRILOR.UpdateCktNameAndRating"));
                    CktNameAndRatingbutton.ToolTip = "Capitalize SPARE and SPACE names in schedules and set default breaker rating to 20A.";
                    CktNameAndRatingbutton.Image = LoadBitmap(Ribbon.Properties.Resources.RFLogo16);
                    CktNameAndRatingbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.RFLogo32);
                    if (ShowContextualHelp)
                    {
                        CktNameAndRatingbutton.SetContextualHelp(helpContext);
                    }


                    PushButton CreateHomeRunsfrompanelbutton = panelschedulebuttonbutton.AddPushButton(new PushButtonData("CreateHomeRuns", "Create Home Runs", FilenameNewLibrary, "Revit.GARRILOR.UpdateHomeRunCreator"));
                    CreateHomeRunsfrompanelbutton.ToolTip = "Create a home run for each circuit in the view.";
                    CreateHomeRunsfrompanelbutton.Image = LoadBitmap(Ribbon.Properties.Resources.HomeRunCreate16);
                    CreateHomeRunsfrompanelbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.HomeRunCreate32);
                    if (ShowContextualHelp)
                    {
                        CreateHomeRunsfrompanelbutton.SetContextualHelp(helpContext);
                    }


                }





            }



            // ShowContextualHelp is set true above, so this panel is always created.
            if (ShowContextualHelp)
            {
                string SettingsAndSupportPaneName = "Settings";

                RibbonPanel SettingsPanel = application.CreateRibbonPanel(tabName, SettingsAndSupportPaneName);

                if (ShowCustomizeTool)
                {
                    // Get Updates and Documentation run classes in this assembly (its own
                    // Location), not in the redirected library, so they keep the same target
                    // whatever library path was chosen.
                    ButtonData updates_btn = new PushButtonData("Updates", "Get Updates", typeof(GARRILORRibbon).Assembly.Location, "Revit.GARRILOR.ManualUpdatesCheck");
                    PushButton updatesbutton = SettingsPanel.AddItem(updates_btn) as PushButton;
                    updatesbutton.ToolTip = "Check for updates.";
                    updatesbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.RF_Download32);
                    updatesbutton.Image = LoadBitmap(Ribbon.Properties.Resources.RF_Download16);

                    // Help is set here without its own check, because the whole panel already sits
                    // inside the ShowContextualHelp condition.
                    updatesbutton.SetContextualHelp(helpContext);
                }

                // Customize Toolbar has no ini toggle and no contextual help, and it is always
                // added to this panel.
                ButtonData customize_btn = new PushButtonData("Customize", "Customize\nToolbar", FilenameNewLibrary, "Revit.GARRILOR.ConfigureToolbar");
                PushButton customizebutton = SettingsPanel.AddItem(customize_btn) as PushButton;
                customizebutton.ToolTip = "Show/Hide Tools and Buttons.";
                customizebutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.Survey32);
                customizebutton.Image = LoadBitmap(Ribbon.Properties.Resources.Survey16);

                if (ShowLicensingTool)
                {

                    ButtonData licenseinfo_btn = new PushButtonData("License", "Licensing/\nActivation", FilenameNewLibrary, "Revit.GARRILOR.UpdateLicenseInfo");
                    PushButton licenseinfobutton = SettingsPanel.AddItem(licenseinfo_btn) as PushButton;
                    licenseinfobutton.ToolTip = "View or activate your license information.";
                    licenseinfobutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.key32);
                    licenseinfobutton.Image = LoadBitmap(Ribbon.Properties.Resources.key16);
                    licenseinfobutton.SetContextualHelp(helpContext);
                }

                // Runs DocumentationOpen from this assembly, which opens the same help page that
                // the contextual help points to.
                ButtonData documentation = new PushButtonData("Documentation", "Documentation", typeof(GARRILORRibbon).Assembly.Location, "Revit.GARRILOR.DocumentationOpen");
                PushButton documentationbutton = SettingsPanel.AddItem(documentation) as PushButton;
                documentationbutton.ToolTip = "Show/Hide Tools and Buttons.";
                documentationbutton.LargeImage = LoadBitmap(Ribbon.Properties.Resources.book32);
                documentationbutton.Image = LoadBitmap(Ribbon.Properties.Resources.RFLogo16);

                documentationbutton.SetContextualHelp(helpContext);
            }
        }

        /// <summary>
        /// Convert a Bitmap to a BitmapSource.
        /// </summary>
        /// <param name="source">The Bitmap to load.</param>
        /// <returns>The BitmapSource</returns>
        /// <remarks></remarks>
        private BitmapSource LoadBitmap(Bitmap source)
        {
            // GetHbitmap creates a new GDI bitmap handle owned by the caller.
            // CreateBitmapSourceFromHBitmap copies the pixels, so the handle is released right
            // after with DeleteObject. Without that, each button image would hold one GDI object
            // for the whole Revit session.
            IntPtr hBitmap = source.GetHbitmap();
            // Int32Rect.Empty takes the whole bitmap, the empty size options keep its native size,
            // and IntPtr.Zero means no palette.
            BitmapSource bitmap = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
                  hBitmap,
                  IntPtr.Zero,
                  System.Windows.Int32Rect.Empty,
                  BitmapSizeOptions.FromEmptyOptions());
            DeleteObject(hBitmap);
            return bitmap;
        }

        /// <summary>
        /// DeleteObject from gdi32 frees the handle made by GetHbitmap and returns false if the
        /// handle was not valid.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll")]
        private static extern bool DeleteObject(IntPtr hObject);

        /// <summary>
        /// Checks for RF Tools Ribbon updates
        /// </summary>
        /// <remarks></remarks>
        public void CheckRibbonUpdates()
        {
            // Installed and server copies are compared by last-write time with DateTime.Compare. A
            // newer timestamp on the server is what counts as an update, regardless of file
            // version numbers.
            DateTime serverdate = new DateTime();
            DateTime installeddate = new DateTime();
            string dLLToCheck = null;
            string serverDLL = null;

            //local directory
            string ApplicationDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);

            // The installed bundle lives under the roaming application data folder. Its Contents
            // folder holds the ribbon, the library and the updater executable.
            string ApplicationPluginsPathRibbon = ApplicationDataPath + @"\Autodesk\Revit\Addins\2016\LorvoVex2016.bundle\";

            string ApplicationPluginsPathRibbonUpdater = null;
            ApplicationPluginsPathRibbonUpdater = ApplicationPluginsPathRibbon + @"Contents\UpdateUI2016.exe";

            string dirserverUpdater = "";

            string updateIniLocationTest = null;

            // The upper-cased domain name is matched exactly here (not with Contains) to choose
            // between two network copies of the install ini.
            if (System.Environment.UserDomainName.ToUpper() == "GLUMACSH")
            {
                updateIniLocationTest = "\\\\fileserver-sh.example\\Data\\GARNETRA RESOURCE\\STANDARDS\\Revit\\Tools\\AddIns\\_Installer\\RFToolsShanghai.ini";
            }
            else
            {
                updateIniLocationTest = @"\\fileserver.example\Revit\Tools\AddIns\_Installer\RFTools.ini";
            }



            // When the network ini is not reachable, only the else branch runs: it refreshes a
            // local RFTools.ini from an embedded copy, and no update is started.
            if (File.Exists(updateIniLocationTest))
            {
                try
                {
                    // A copy of the network ini is kept at a fixed local path and overwritten each
                    // time. Copy errors, including a missing C:\Revit\Common folder, are ignored.
                    File.Copy(updateIniLocationTest, @"C:\Revit\Common\RFTools.ini", true);

                }

                catch
                {
                }

                // The network ini is read straight from the share, not from the local copy just
                // made.
                FileStream fs = new FileStream(updateIniLocationTest, FileMode.Open, FileAccess.Read);

                // Closing the StreamReader after the loop also closes the FileStream beneath it.
                StreamReader reader = new StreamReader(fs);
                string iniLine;
                string tempFixPath = "";
                // Every line is scanned and the last matching line wins, because the loop does not
                // stop at a match.
                while ((iniLine = reader.ReadLine()) != null)
                {
                    // IndexOf returns -1 when the key is absent. Any other index counts as a
                    // match, even if the key does not start the line.
                    int i = iniLine.IndexOf("[2016AddinsNetworkPath]=");

                    // If i = a number, Then it found that string, it has a location in the index
                    if ((i != -1))
                    {
                        //this line contains the path I'm looking for.
                        tempFixPath = iniLine.Substring(24);
                        // Substring(24) skips the 24 characters of "[2016AddinsNetworkPath]=",
                        // which assumes the key starts the line. For example,
                        // "[2016AddinsNetworkPath]=X:\Addins\" yields the folder X:\Addins\. The
                        // value must end in a backslash, because file names are appended to it
                        // directly.
                        dirserverUpdater = tempFixPath + @"UpdateUI2016.exe";

                    }

                }
                // Close the reader
                reader.Close();


                //Self update the updater itself

                if (File.Exists(ApplicationPluginsPathRibbonUpdater) && File.Exists(dirserverUpdater))
                {
                    //get the time stamp of the two files to compare
                    installeddate = System.IO.File.GetLastWriteTime(ApplicationPluginsPathRibbonUpdater);
                    // The updater updates itself only when both copies exist and the installed one
                    // is older; in that case it is overwritten.
                    serverdate = System.IO.File.GetLastWriteTime(dirserverUpdater);

                    switch (DateTime.Compare(installeddate, serverdate))
                    {

                        // DateTime.Compare returns -1 when the installed file is older than the
                        // server file. Results 0 and 1 leave the local updater alone.
                        case -1:
                            //Copy Updated to Local
                            System.IO.File.Copy(dirserverUpdater, ApplicationPluginsPathRibbonUpdater, true);
                            break;

                        case 1:
                            break;

                        case 0:
                            break;
                    }

                }
                else
                {
                    // If the local updater is missing, the server copy is installed when it
                    // exists. If neither exists, nothing is copied and the dll checks below are
                    // skipped.
                    if (File.Exists(dirserverUpdater))
                    {
                        // Overwrite is true, but Copy throws if the local Contents folder is
                        // missing, and that exception is not caught in this method.
                        File.Copy(dirserverUpdater, ApplicationPluginsPathRibbonUpdater, true);
                    }
                }



                // The dll checks run only when an updater is present locally. The ribbon dll is
                // checked first, and the library is checked only if the updater was not already
                // started, so the updater is launched at most once.
                if (File.Exists(ApplicationPluginsPathRibbonUpdater))
                {
                    bool updaterStarted = false;

                    dLLToCheck = ApplicationPluginsPathRibbon + @"Contents\2016Ribbon.dll";
                    // If no network path line was found, tempFixPath is empty, and the server name
                    // is a bare file name resolved against the current directory.
                    serverDLL = tempFixPath + @"2016Ribbon.dll";

                    //get the time stamp of the two files to compare
                    installeddate = System.IO.File.GetLastWriteTime(dLLToCheck);

                    // GetLastWriteTime on a missing local dll returns a fixed earliest time
                    // instead of throwing, so a missing installed dll compares as older than any
                    // server copy.
                    if (File.Exists(serverDLL))
                    {

                        serverdate = System.IO.File.GetLastWriteTime(serverDLL);

                        switch (DateTime.Compare(installeddate, serverdate))
                        {

                            case -1:
                                // The updater is started without waiting for it, and Revit carries
                                // on closing.
                                Process executeUpdater = new Process();
                                executeUpdater.StartInfo.FileName = ApplicationPluginsPathRibbonUpdater;
                                executeUpdater.Start();
                                updaterStarted = true;
                                break;

                            case 1:
                                break;

                            case 0:
                                break;
                        }



                    }

                    // The library is compared only when the ribbon check did not start the
                    // updater.
                    if (!updaterStarted)
                    {
                        dLLToCheck = ApplicationPluginsPathRibbon + @"Contents\2016Bridge.dll";
                        serverDLL = tempFixPath + @"2016Bridge.dll";

                        //get the time stamp of the two files to compare
                        installeddate = System.IO.File.GetLastWriteTime(dLLToCheck);

                        if (File.Exists(serverDLL))
                        {

                            serverdate = System.IO.File.GetLastWriteTime(serverDLL);

                            switch (DateTime.Compare(installeddate, serverdate))
                            {

                                case -1:
                                    Process executeUpdater = new Process();
                                    executeUpdater.StartInfo.FileName = ApplicationPluginsPathRibbonUpdater;
                                    // Started the same way as for the ribbon dll; this is the last
                                    // check in the method.
                                    executeUpdater.Start();
                                    break;

                                case 1:
                                    break;

                                case 0:
                                    break;
                            }
                        }
                    }

                }

            }
            else
            {
                // Without the share, a local RFTools.ini is written from the embedded text
                // resource, but only when C:\Revit\Common\FilePaths.ini exists, which also means
                // the folder is there for the write.
                string tmpCopyIniLoc;
                tmpCopyIniLoc = "C:\\Revit\\Common\\FilePaths.ini";
                if (File.Exists(tmpCopyIniLoc))
                {
                    // WriteAllText replaces any existing file and writes UTF-8 without a byte
                    // order mark.
                    File.WriteAllText(@"C:\Revit\Common\RFTools.ini", Ribbon.Properties.Resources.RFTools);


                }


            }







        }





        #region MiscRoutines

        /// <summary>
        /// Retrieves the actual file name from full path
        /// </summary>
        /// <param name="filepath"></param>
        /// <returns></returns>
        public static string ExtractFilename(string filepath)
        {
            // A trailing backslash (after trimming) marks a folder path, so empty is returned.
            // Trimming is used only for this test; the path itself is used untrimmed below.
            if (filepath.Trim().EndsWith(@"\"))
                return string.Empty;//not a file path
            // With no backslash, the input is treated as a bare name. It is returned unchanged
            // only if that file exists in the current directory: "a.ini" returns "a.ini" when
            // CurrentDirectory\a.ini exists.
            int pos = filepath.LastIndexOf('\\');
            if (pos == -1)
            {
                // check if exists in the current directory            
                if (System.IO.File.Exists(System.Environment.CurrentDirectory
                    + System.IO.Path.DirectorySeparatorChar + filepath))
                    return filepath;
                return string.Empty;//unknown base file name
            }
            // A full path returns the part after the last backslash, and only for an existing
            // file: C:\x\a.ini gives a.ini, while a missing file or a folder gives empty. Forward
            // slashes are not treated as separators.
            if (System.IO.File.Exists(filepath)) return filepath.Substring(pos + 1);
            return string.Empty;//not a file|non-existent file
        }


        /// <summary>
        /// Read a single value from an ini file
        /// </summary>
        /// <param name="ParameterName"></param>
        /// <param name="INIPathToRead"></param>
        /// <returns></returns>
        public static string ReadValueFromIni(string ParameterName, string INIPathToRead)
        {

            string ValueToBeRead;

            ValueToBeRead = "";


            // The VB Dir call returns the file name when a normal file matches the path and an
            // empty string otherwise. A missing file therefore yields an empty value instead of an
            // exception.
            if (!String.IsNullOrEmpty(Microsoft.VisualBasic.FileSystem.Dir(INIPathToRead, Microsoft.VisualBasic.FileAttribute.Normal)))
            {
                System.Array LinesFromIni = null;
                List<string> IniLinesList = new List<string>();
                // The whole file is read at once. ReadAllLines detects a byte order mark, so
                // UTF-16 files written by WriteorCreateValueAndIni are read correctly.
                LinesFromIni = System.IO.File.ReadAllLines(INIPathToRead);

                IniLinesList.AddRange((System.Collections.Generic.IEnumerable<string>)LinesFromIni);

                System.Array.Clear(LinesFromIni, 0, LinesFromIni.Length);

                int i = 0;

                // The first line containing "[Name]=" wins. InStr with Binary compare is
                // case-sensitive, unlike the Text compare used when writing, so a line stored as
                // [toolbarname]= is not found by a read for ToolBarName.
                for (i = 0; i <= IniLinesList.Count - 1; i++)
                {
                    // Mid is 1-based and starts at Len(name) + 4, just past the name plus its
                    // three bracket and equals characters, which assumes the key starts the line.
                    // For ToolBarName (11 letters), reading starts at position 15 of
                    // "[ToolBarName]=Tools" and gives "Tools"; nothing after the equals sign gives
                    // an empty string.
                    if (Microsoft.VisualBasic.Strings.InStr(IniLinesList[i], "[" + ParameterName + "]=", Microsoft.VisualBasic.CompareMethod.Binary) > 0)
                    {
                        //Read the value after the parameter name
                        ValueToBeRead = Microsoft.VisualBasic.Strings.Mid(IniLinesList[i], Microsoft.VisualBasic.Strings.Len(ParameterName) + 4);
                        break;
                    }
                }

            }

            // The result is empty for a missing file, a missing key or an empty value, and never
            // null, which is why callers call ToLower on it directly.
            return ValueToBeRead;




        }

        /// <summary>
        /// Sets one [Name]=value line in an ini file: it replaces the first line containing the key
        /// (case-insensitive) or appends a new line, then rewrites the whole file. A missing file
        /// is created holding only that line. Both paths return true; I/O errors are not caught and
        /// reach the caller.
        /// </summary>
        public static bool WriteorCreateValueAndIni(string IniFilePath, string ParameterName, string ValueToWrite)
        {

            //IniFilePath is the ini file to write;
            //ParameterName is written as [ParameterName]=
            //ValueToWrite is the value assigned: e.g. True

            System.Array LinesFromIni = null;
            List<string> IniLinesList = new List<string>();



            if (File.Exists(IniFilePath))
            {
                LinesFromIni = System.IO.File.ReadAllLines(IniFilePath);
                IniLinesList.AddRange(LinesFromIni as System.Collections.Generic.IEnumerable<string>);

                System.Array.Clear(LinesFromIni, 0, LinesFromIni.Length);

                int i = 0;
                int parameterindex = 0;
                parameterindex = -1;

                for (i = 0; i <= IniLinesList.Count - 1; i++)
                {
                    // Text compare ignores case, so [toolbarname]= matches a request for
                    // ToolBarName and is rewritten with the request's spelling.
                    if (Microsoft.VisualBasic.Strings.InStr(IniLinesList[i], "[" + ParameterName + "]=", Microsoft.VisualBasic.CompareMethod.Text) > 0)
                    {
                        parameterindex = i;
                        break;
                    }
                }

                // -1 means no line matched, and Insert at Count appends to the end.
                if (parameterindex == -1)
                {
                    //field not found, write a new one to the end
                    IniLinesList.Insert(IniLinesList.Count, "[" + ParameterName + "]=" + ValueToWrite);

                }
                else
                {
                    //found the paramater in the ini file; replace its value
                    IniLinesList[parameterindex] = "[" + ParameterName + "]=" + (ValueToWrite);
                }



                LinesFromIni = IniLinesList.ToArray();
                System.Collections.Generic.IEnumerable<string> enmLinesFromIni = null;
                enmLinesFromIni = (System.Collections.Generic.IEnumerable<string>)LinesFromIni;
                // The file is rewritten in UTF-16 (Encoding.Unicode) with a byte order mark,
                // whatever encoding it had before. All other lines keep their text as read.
                System.IO.File.WriteAllLines(IniFilePath, enmLinesFromIni, System.Text.Encoding.Unicode);

                return true;

            }
            else
            {
                //file does not exist; write a new one
                IniLinesList.Add("[" + ParameterName + "]=" + ValueToWrite);
                LinesFromIni = IniLinesList.ToArray();
                System.Collections.Generic.IEnumerable<string> enmLinesFromIni = null;
                enmLinesFromIni = (System.Collections.Generic.IEnumerable<string>)LinesFromIni;
                // A new file gets the same UTF-16 encoding, so later reads and writes treat it
                // exactly like an existing one.
                System.IO.File.WriteAllLines(IniFilePath, enmLinesFromIni, System.Text.Encoding.Unicode);

                return true;

            }






        }



        #endregion


        /// <summary>
        /// Roaming per-user application data folder; OnStartup uses it to find the per-user add-in
        /// manifest.
        /// </summary>
        static string UserAppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        /// <summary>
        /// Common application data folder shared by all users; OnStartup looks for the
        /// install-manager manifest under it.
        /// </summary>
        static string AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
        /// <summary>
        /// My Documents path used by OnStartup. CreateGARRILORRibbon declares a local of the same
        /// name that hides this field. All three fields are set once, when the type is first used,
        /// and are never updated.
        /// </summary>
        static string MyDocsPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
    }
}
