' Runs an updater window that compares locally recorded component versions with a downloaded
' version list, then downloads the newer libraries and copies them into the install folder. The
' constructor reads command-line switches and starts a BackgroundWorker, and its DoWork does all
' the checking, downloading and copying. DoWork and the downloader's event handlers write shared
' fields for progress, messages and button states, then queue UpdateUI on the dispatcher thread to
' display them. UpdateUI also closes the window when a final status text appears, so those exact
' strings act as completion signals. When a copy is refused, DoWork switches to an alternate
' library folder and restarts the whole pass from the TryAgain label.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Media3D
Imports Microsoft.VisualBasic.FileIO

Class MainWindow

    ''' <summary>
    ''' Year suffix used to build the add-in folder names and bundle names below.
    ''' </summary>
    Const VersionYear As String = "2016"
    Private UserAppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Private AppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    ''' <summary>
    ''' If a .addin manifest exists in this per-user folder, DoWork installs to
    ''' PerUserInstallFolder; otherwise it installs to the all-users folder under
    ''' CommonApplicationData.
    ''' </summary>
    Private PerUserAddinFolder As String = UserAppDataPath & "\Autodesk\Revit\Addins\" & VersionYear & "\"
    Private PerUserInstallFolder As String = UserAppDataPath & "\Autodesk\Revit\Addins\" & VersionYear & "\LorvoVex" & VersionYear & ".bundle\Contents\"
    Private PerComputerInstallFolder As String = AppDataPath & "\Autodesk\ApplicationPlugins\LorvoVex" & VersionYear & ".bundle\Contents\"

    ''' <summary>
    ''' Shared between the worker thread, the downloader's event handlers and UpdateUI. Writers set
    ''' these fields and then queue UpdateUI, which reads them on the UI thread.
    ''' </summary>
    Private ProgMax As Integer
    Private ProgCurrent As Integer
    Private LabelMessage As String
    Private ProgressMessage As String
    ''' <summary>
    ''' Inverted sense: True disables the Cancel button in UpdateUI.
    ''' </summary>
    Private CancelDisable As Boolean
    ''' <summary>
    ''' WithEvents lets the Handles clauses below follow whichever instance is assigned. DoWork
    ''' assigns one instance for the version list and a fresh one for the library downloads.
    ''' </summary>
    Private WithEvents MyFileDownload As WebFileDownloader
    ''' <summary>
    ''' Set only by the FileDownloadStopped handler and cleared at the start of each DoWork. The
    ''' download loop and the step after it check it to stop.
    ''' </summary>
    Private UpdateCancelled As Boolean

    ''' <summary>
    ''' ShowForceUpdate enables the Force Update button, which is set only when nothing needs
    ''' updating. PerformForceUpdate queues all five libraries regardless of versions.
    ''' </summary>
    Private ShowForceUpdate As Boolean
    Private PerformForceUpdate As Boolean

    ''' <summary>
    ''' Current versions come from the local ini and web versions from the downloaded ini. Each
    ''' group falls back to "1.0.0" when its ini file is missing.
    ''' </summary>
    Private CurrentVersion_ParameterXfmr As String
    Private CurrentVersion_AddIns As String
    Private CurrentVersion_Bridge As String
    Private CurrentVersion_FormGraph As String
    Private CurrentVersion_Ribbon As String
    Private WebVersion_ParameterXfmr As String
    Private WebVersion_AddIns As String
    Private WebVersion_Bridge As String
    Private WebVersion_FormGraph As String
    Private WebVersion_Ribbon As String
    ''' <summary>
    ''' When True, message boxes are suppressed and the window closes itself at the end of DoWork.
    ''' </summary>
    Private QuietInstall As Boolean

    Public WithEvents BackgroundWorker As BackgroundWorker

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, because it uses MainViewport3D and myAngleRotation from
        ' the XAML.
        RotateStory()

        Dim args() As String = Environment.GetCommandLineArgs()
        QuietInstall = False
        PerformForceUpdate = False
        ' A case-insensitive substring match, so "-quiet", "/Quiet" and "-force" all match. Every
        ' element is checked, including the first one, which is the executable path.
        For Each arg As String In args
            If arg.ToLower.Contains("quiet") Then
                QuietInstall = True
                ' Hiding rather than closing keeps the dispatcher running, so queued UpdateUI
                ' calls still run until CloseUI closes the window.
                Me.Hide()
            End If
            If arg.ToLower.Contains("force") Then
                PerformForceUpdate = True
            End If
        Next
        ' The worker starts before the window is shown. From then on, every UI change must go
        ' through Me.Dispatcher because DoWork runs on a pool thread.
        BackgroundWorker = New BackgroundWorker
        BackgroundWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Starts an endless spin about the vertical axis for each ModelVisual3D in the viewport. All
    ''' of them receive the same AxisAngleRotation3D, so they turn together.
    ''' </summary>
    Private Sub RotateStory()
        Dim myRotation As AxisAngleRotation3D
        Dim ModelCol As Visual3DCollection
        ModelCol = MainViewport3D.Children
        myRotation = myAngleRotation
        For Each ModelVis3D As Object In ModelCol
            If ModelVis3D.GetType Is GetType(ModelVisual3D) Then
                Dim myVis3D As ModelVisual3D = ModelVis3D
                Dim myRotate3D As New RotateTransform3D
                Dim myStory As Storyboard
                Dim myAnimation As DoubleAnimation

                myRotation.Axis = New Vector3D(0, 1, 0)
                myRotate3D = New RotateTransform3D
                myRotate3D.Rotation = myRotation
                myVis3D.Transform = myRotate3D
                myAnimation = New DoubleAnimation
                ' With Angle 0, the animation runs from 360 down to 0 over 10 seconds and then
                ' repeats. That gives one full turn every 10 seconds in the decreasing-angle
                ' direction.
                myAnimation.From = myRotation.Angle + 360
                myAnimation.To = myRotation.Angle
                myAnimation.AutoReverse = False
                myAnimation.RepeatBehavior = RepeatBehavior.Forever
                myAnimation.Duration = New Duration(TimeSpan.FromSeconds(10))

                myStory = New Storyboard
                myStory.Children.Add(myAnimation)
                ' The target is set by name, so Begin(Me) resolves it in the window's name scope.
                ' The name must match the one registered in the XAML.
                Storyboard.SetTargetName(myAnimation, "myAngleRotation")
                Storyboard.SetTargetProperty(myAnimation, New PropertyPath(AxisAngleRotation3D.AngleProperty))
                myStory.Begin(Me)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets the bar for a new file: ProgMax becomes the byte count and ProgCurrent becomes 0. For
    ''' example, a size of 2,500,000 gives a bar maximum of 2,500,000.
    ''' </summary>
    Private Sub _Downloader_FileDownloadSizeObtained(ByVal iFileSize As Long) Handles MyFileDownload.FileDownloadSizeObtained
        ProgMax = Convert.ToInt32(iFileSize)
        ProgCurrent = 0
        Me.Dispatcher.BeginInvoke(New UpdateUIDelegate(AddressOf UpdateUI))
    End Sub

    ''' <summary>
    ''' Disables Cancel once a file has arrived. The download loop in DoWork enables it again for
    ''' the next file.
    ''' </summary>
    Private Sub _Downloader_FileDownloadComplete() Handles MyFileDownload.FileDownloadComplete
        ProgCurrent = 0
        LabelMessage = "File Download Complete"
        ProgressMessage = ""
        CancelDisable = True
        Me.Dispatcher.BeginInvoke(New UpdateUIDelegate(AddressOf UpdateUI))
    End Sub

    ''' <summary>
    ''' Only reports the error; it does not set UpdateCancelled, so DoWork continues with the next
    ''' file.
    ''' </summary>
    Private Sub _Downloader_FileDownloadFailed(ByVal ex As Exception) Handles MyFileDownload.FileDownloadFailed
        If Not (QuietInstall) Then MsgBox("An error has occured during download: " & ex.Message)
    End Sub

    ''' <summary>
    ''' The text pairs the bytes received with ProgMax. For example, 1,048,576 received of 4,194,304
    ''' gives the two sizes as formatted by FormatFileSize.
    ''' </summary>
    Private Sub _Downloader_AmountDownloadedChanged(ByVal iNewProgress As Long) Handles MyFileDownload.AmountDownloadedChanged
        ProgressMessage = WebFileDownloader.FormatFileSize(iNewProgress) & " of " & WebFileDownloader.FormatFileSize(ProgMax) & " downloaded"
        ProgCurrent = Convert.ToInt32(iNewProgress)
        Me.Dispatcher.BeginInvoke(New UpdateUIDelegate(AddressOf UpdateUI))
    End Sub

    ''' <summary>
    ''' Setting UpdateCancelled makes DoWork skip the remaining downloads and return before copying
    ''' anything.
    ''' </summary>
    Private Sub _Downloader_FileDownloadStopped() Handles MyFileDownload.FileDownloadStopped
        UpdateCancelled = True
        CancelDisable = True
        LabelMessage = "Update Cancelled"
        ProgCurrent = 0
        Me.Dispatcher.BeginInvoke(New UpdateUIDelegate(AddressOf UpdateUI))
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It builds a list of libraries whose web version is newer,
    ''' downloads them to a staging folder, then copies each one to its target and records the new
    ''' version. Any refused access restarts the pass at TryAgain in alternate mode.
    ''' </summary>
    Private Sub BackgroundWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker.DoWork
        UpdateCancelled = False
        ShowForceUpdate = False
        Dim FilesToUpdate As String()
        ProgCurrent = 0
        ProgMax = 100
        ProgressMessage = "Waiting..."
        Dim FailCount As Boolean
        Dim UpdatePath As String
        Dim AppsDataPath As String
        AppsDataPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        UpdatePath = AppsDataPath & "\RFTools Files\Updates\"
        ' CreateDirectory builds the whole staging path and does nothing if it already exists.
        My.Computer.FileSystem.CreateDirectory(UpdatePath)
        Dim UpdateIniFile As String

        UpdateIniFile = UpdatePath & "Updates2016.ini"
        If File.Exists(UpdateIniFile) Then
            CurrentVersion_ParameterXfmr = GetValueFromUpdateIni("2016ParameterXfmr", UpdateIniFile)
            CurrentVersion_AddIns = GetValueFromUpdateIni("2016AddIns", UpdateIniFile)
            CurrentVersion_Bridge = GetValueFromUpdateIni("2016Bridge", UpdateIniFile)
            CurrentVersion_FormGraph = GetValueFromUpdateIni("2016FormGraph", UpdateIniFile)
            CurrentVersion_Ribbon = GetValueFromUpdateIni("2016Ribbon", UpdateIniFile)
        Else
            ' On a first run the local ini is created and every component is assumed to be at
            ' "1.0.0".
            CreateNewUpdateIni()
            CurrentVersion_ParameterXfmr = "1.0.0"
            CurrentVersion_AddIns = "1.0.0"
            CurrentVersion_Bridge = "1.0.0"
            CurrentVersion_FormGraph = "1.0.0"
            CurrentVersion_Ribbon = "1.0.0"
        End If

        Dim bDownload As Boolean = False
        Dim WebUpdateIniFile As String
        WebUpdateIniFile = UpdatePath & "WebUpdates2016.ini"
        Try
            MyFileDownload = New WebFileDownloader
            ' The File.Exists check below, not the return value, decides whether the web versions
            ' are read.
            bDownload = MyFileDownload.DownloadFile("https://www.updates.example/files/WebUpdates2016.ini", WebUpdateIniFile)
        Catch ex As Exception
            MsgBox("Error retrieving updates: " & ex.Message, MsgBoxStyle.OkOnly, "Unable To Connect To Web Updates")
        End Try

        If File.Exists(WebUpdateIniFile) Then
            WebVersion_ParameterXfmr = GetValueFromUpdateIni("2016ParameterXfmr", WebUpdateIniFile)
            WebVersion_AddIns = GetValueFromUpdateIni("2016AddIns", WebUpdateIniFile)
            WebVersion_Bridge = GetValueFromUpdateIni("2016Bridge", WebUpdateIniFile)
            WebVersion_FormGraph = GetValueFromUpdateIni("2016FormGraph", WebUpdateIniFile)
            WebVersion_Ribbon = GetValueFromUpdateIni("2016Ribbon", WebUpdateIniFile)
        Else
            WebVersion_ParameterXfmr = "1.0.0"
            WebVersion_AddIns = "1.0.0"
            WebVersion_Bridge = "1.0.0"
            WebVersion_FormGraph = "1.0.0"
            WebVersion_Ribbon = "1.0.0"
        End If

        ' In alternate mode, libraries go to an updates subfolder under My Documents instead of
        ' the install folder (ribbon excepted). Once set it stays set for the rest of this DoWork
        ' call.
        Dim AltMethod As Boolean = False
TryAgain:
        ' Every GoTo TryAgain lands here, so the list is rebuilt from index 0. All listed files
        ' are then downloaded again before copying resumes.
        ReDim Preserve FilesToUpdate(0)
        Dim j As Integer = 0

        ' For example, if only AddIns is newer and neither forced nor alternate mode applies, the
        ' list is {"2016AddIns.dll"} and j is 1. In alternate mode the first four libraries are
        ' always listed.
        If IsNewerVersion(WebVersion_ParameterXfmr, CurrentVersion_ParameterXfmr) Or PerformForceUpdate Or AltMethod Then
            ReDim Preserve FilesToUpdate(j)
            FilesToUpdate(j) = "2016ParameterXfmr.dll"
            j = j + 1
        End If

        If IsNewerVersion(WebVersion_AddIns, CurrentVersion_AddIns) Or PerformForceUpdate Or AltMethod Then
            ReDim Preserve FilesToUpdate(j)
            FilesToUpdate(j) = "2016AddIns.dll"
            j = j + 1
        End If

        If IsNewerVersion(WebVersion_Bridge, CurrentVersion_Bridge) Or PerformForceUpdate Or AltMethod Then
            ReDim Preserve FilesToUpdate(j)
            FilesToUpdate(j) = "2016Bridge.dll"
            j = j + 1
        End If

        If IsNewerVersion(WebVersion_FormGraph, CurrentVersion_FormGraph) Or PerformForceUpdate Or AltMethod Then
            ReDim Preserve FilesToUpdate(j)
            FilesToUpdate(j) = "2016FormGraph.dll"
            j = j + 1
        End If

        ' The ribbon has no AltMethod term: it is listed only when newer or forced, because it is
        ' always installed to InstallDir.
        If IsNewerVersion(WebVersion_Ribbon, CurrentVersion_Ribbon) Or PerformForceUpdate Then
            ReDim Preserve FilesToUpdate(j)
            FilesToUpdate(j) = "2016Ribbon.dll"
            j = j + 1
        End If

        FailCount = False
        Dim InstallDir As String

        ' j = 0 means nothing was listed, so this branch shows the current versions and enables
        ' Force Update instead of downloading.
        If j = 0 Then
            LabelMessage = "All Files Are Up To Date"
            ProgressMessage = "File versions: " & CurrentVersion_ParameterXfmr & ", " & CurrentVersion_AddIns & ", " & CurrentVersion_Bridge & ", " & CurrentVersion_FormGraph & ", " & CurrentVersion_Ribbon
            CancelDisable = True
            ShowForceUpdate = True
            Me.Dispatcher.BeginInvoke(New UpdateUIDelegate(AddressOf UpdateUI))
        Else
            Try
                If File.Exists(PerUserAddinFolder & "LorvoVex" & VersionYear & ".addin") Then
                    InstallDir = PerUserInstallFolder
                Else
                    InstallDir = PerComputerInstallFolder
                End If

                If Not AltMethod Then
                    ' An existing alternate copy means alternate mode was used before, so it is
                    ' switched on now to keep later copies in that folder.
                    If File.Exists(AppsDataPath & "\RFTools Files\Updates\2016UpdatedLibraries\2016Bridge.dll") Or File.Exists("C:\RFTools\2016UpdatedLibraries\2016Bridge.dll") Then
                        AltMethod = True
                        GoTo TryAgain
                    End If

                    ' Probes each staging copy with an exclusive read/write lock. Only
                    ' UnauthorizedAccessException switches to alternate mode; other exceptions are
                    ' ignored here.
                    Try
                        Dim number As Short
                        number = FreeFile()
                        FileOpen(number, UpdatePath & "2016ParameterXfmr.dll", OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                        FileClose(number)
                    Catch ex As Exception
                        If TypeOf ex Is UnauthorizedAccessException Then
                            AltMethod = True
                            GoTo TryAgain
                        End If
                    End Try
                    Try
                        Dim number As Short
                        number = FreeFile()
                        FileOpen(number, UpdatePath & "2016AddIns.dll", OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                        FileClose(number)
                    Catch ex As Exception
                        If TypeOf ex Is UnauthorizedAccessException Then
                            AltMethod = True
                            GoTo TryAgain
                        End If
                    End Try
                    Try
                        Dim number As Short
                        number = FreeFile()
                        FileOpen(number, UpdatePath & "2016Bridge.dll", OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                        FileClose(number)
                    Catch ex As Exception
                        If TypeOf ex Is UnauthorizedAccessException Then
                            AltMethod = True
                            GoTo TryAgain
                        End If
                    End Try
                    Try
                        Dim number As Short
                        number = FreeFile()
                        FileOpen(number, UpdatePath & "2016FormGraph.dll", OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                        FileClose(number)
                    Catch ex As Exception
                        If TypeOf ex Is UnauthorizedAccessException Then
                            AltMethod = True
                            GoTo TryAgain
                        End If
                    End Try
                End If

                MyFileDownload = New WebFileDownloader 'set up the new webfiledownloader

                Dim iCounter As Integer = 1
                ' Cancel is checked only between files. The label reads, for example, "Downloading
                ' file 2 of 3" for the second of three listed files.
                For Each FileToUpdate As String In FilesToUpdate
                    If UpdateCancelled Then Exit For
                    CancelDisable = False
                    LabelMessage = "Downloading file " & iCounter & " of " & FilesToUpdate.Length
                    Me.Dispatcher.BeginInvoke(New UpdateUIDelegate(AddressOf UpdateUI))

                    MyFileDownload.DownloadFileWithProgress("https://www.updates.example/files/" & FileToUpdate, UpdatePath & FileToUpdate)
                    iCounter = iCounter + 1
                Next

                ' Returning here skips the final status, so UpdateUI never sees a closing text and
                ' the window stays open showing "Update Cancelled".
                If UpdateCancelled Then Exit Sub
                ' Folder creation errors are swallowed; a missing folder then shows up in the
                ' target checks below.
                Try
                    My.Computer.FileSystem.CreateDirectory(InstallDir)
                    If AltMethod Then My.Computer.FileSystem.CreateDirectory(AppsDataPath & "\RFTools Files\Updates\2016UpdatedLibraries\")
                Catch ex As Exception

                End Try
                iCounter = 1
                For Each FileToUpdate As String In FilesToUpdate
' Jumped back to while the target file is locked, so the same file is probed again without
' advancing iCounter.
retest:
                    LabelMessage = "Updating File " & iCounter & " of " & FilesToUpdate.Length
                    Me.Dispatcher.BeginInvoke(New UpdateUIDelegate(AddressOf UpdateUI))
                    Dim AltFilePath As String
                    Dim StdFilePath As String
                    StdFilePath = InstallDir & FileToUpdate
                    AltFilePath = AppsDataPath & "\RFTools Files\Updates\2016UpdatedLibraries\" & FileToUpdate
                    'If the AddIn isn't running out of All Users then load from the alterantive drive, DON'T for the ribbon though
                    If (AltMethod Or File.Exists(AltFilePath)) AndAlso Not FileToUpdate.Contains("2016Ribbon") Then
                        ' An alternate copy that already exists keeps being refreshed even when
                        ' alternate mode is off.
                        StdFilePath = AppsDataPath & "\RFTools Files\Updates\2016UpdatedLibraries\" & FileToUpdate
                    End If

                    ' In alternate mode the target may not exist yet. Otherwise a missing target
                    ' is reported as an install-folder problem.
                    If File.Exists(StdFilePath) Or AltMethod Then
                        Dim ItsFailed As Boolean = False
                        ' An exclusive lock fails while another process has the library open.
                        ' Access denial switches to alternate mode unless it is already on or the
                        ' file is the ribbon. Any other failure means wait and retry.
                        Try
                            Dim number As Short
                            number = FreeFile()
                            FileOpen(number, StdFilePath, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                            FileClose(number)
                        Catch ex As Exception
                            If TypeOf ex Is UnauthorizedAccessException Then
                                If Not AltMethod And Not FileToUpdate.Contains("2016Ribbon") Then
                                    AltMethod = True
                                    GoTo TryAgain
                                End If
                            Else
                                ItsFailed = True
                            End If
                        End Try

                        If ItsFailed Then
                            LabelMessage = "Waiting for user to close Revit before continuing..."
                            Me.Dispatcher.BeginInvoke(New UpdateUIDelegate(AddressOf UpdateUI))
                            ' Polls every 3 seconds until the lock can be taken, showing a waiting
                            ' message in the meantime.
                            System.Threading.Thread.Sleep(3000)
                            GoTo retest
                        End If

                        Try
                            ' Overwrites the target with the staging copy fetched by the download
                            ' loop.
                            File.Copy(UpdatePath & FileToUpdate, StdFilePath, True)
                            If FileToUpdate.Contains("2016ParameterXfmr") Then
                                ' The version is recorded only after a successful copy, so a
                                ' failed file is offered again on the next run.
                                WriteorCreateValueAndIni(UpdateIniFile, "2016ParameterXfmr", WebVersion_ParameterXfmr)
                                GoTo doneupdatingthisone
                            End If

                            If FileToUpdate.Contains("2016AddIns") Then
                                WriteorCreateValueAndIni(UpdateIniFile, "2016AddIns", WebVersion_AddIns)
                                GoTo doneupdatingthisone
                            End If

                            If FileToUpdate.Contains("2016Bridge") Then
                                WriteorCreateValueAndIni(UpdateIniFile, "2016Bridge", WebVersion_Bridge)
                                GoTo doneupdatingthisone
                            End If

                            If FileToUpdate.Contains("2016FormGraph") Then
                                WriteorCreateValueAndIni(UpdateIniFile, "2016FormGraph", WebVersion_FormGraph)
                                GoTo doneupdatingthisone
                            End If

                            If FileToUpdate.Contains("2016Ribbon") Then
                                WriteorCreateValueAndIni(UpdateIniFile, "2016Ribbon", WebVersion_Ribbon)
                                GoTo doneupdatingthisone
                            End If

                        Catch ex As Exception
                            ' The first copy failure in standard mode switches to alternate mode
                            ' and restarts the whole pass.
                            If Not AltMethod Then
                                AltMethod = True
                                If Not QuietInstall Then MsgBox("Failed to update using the default method.  This could be caused by lack of admin privileges.  The updater will now attempt the update using an alternate method.", , "Update Alternate Method")
                                GoTo TryAgain
                            Else
                                ' When the ribbon fails in alternate mode, it gets one attempt via
                                ' an elevated relaunch, provided no earlier failure occurred.
                                ' Other libraries are simply counted as failures.
                                If FileToUpdate.Contains("2016Ribbon") Then
                                    If Not FailCount Then
                                        If Not QuietInstall Then
                                            MsgBox("Tools have been updated, but the ribbon interface has not.  You may need administrator privileges to update this file." & vbCrLf & vbCrLf & "You will not be asked to update this file until the next updated version." & vbCrLf & vbCrLf & "THIS UPDATER WILL NOW RETRY THE FILE UPDATE AS ADMINISTRATOR." & vbCrLf & vbCrLf & "You may also try re-installing the latest version of the application from www.addin-vendor.example" & vbCrLf & vbCrLf & ex.Message)

                                            ' Skipped when this process is already a forced run,
                                            ' so the elevated copy does not relaunch itself again.
                                            ' The "runas" verb with shell execution requests
                                            ' elevation, and "-force" makes the new process list
                                            ' all five libraries.
                                            If Not PerformForceUpdate Then
                                                WriteorCreateValueAndIni(UpdateIniFile, "2016Ribbon", WebVersion_Ribbon)
                                                Dim AppPath As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe"

                                                Dim RibbonUACStartInfo As New ProcessStartInfo
                                                RibbonUACStartInfo.Verb = "runas"
                                                RibbonUACStartInfo.UseShellExecute = True
                                                RibbonUACStartInfo.FileName = AppPath
                                                RibbonUACStartInfo.Arguments = " -force" 'admin need to perform an FORCE update
                                                Process.Start(RibbonUACStartInfo)
                                                ' Suppresses this instance's remaining messages and
                                                ' makes it close itself at the end, leaving the
                                                ' elevated instance to finish.
                                                QuietInstall = True
                                            End If
                                        End If

                                        ' Recording the web version means the ribbon is not
                                        ' offered again until a newer one is published.
                                        WriteorCreateValueAndIni(UpdateIniFile, "2016Ribbon", WebVersion_Ribbon)
                                    Else
                                        If Not QuietInstall Then MsgBox("There was an error updating the file " & FileToUpdate & ".  Try running the Update again or contact support@addin-vendor.example if the problem persists.  You may also try re-installing the latest version of the applications from www.addin-vendor.example" & vbCrLf & vbCrLf & ex.Message)
                                        FailCount = True
                                    End If
                                Else
                                    If Not QuietInstall Then MsgBox("There was an error updating the file " & FileToUpdate & ".  Try running the Update again or contact support@addin-vendor.example if the problem persists.  You may also try re-installing the latest version of the applications from www.addin-vendor.example" & vbCrLf & vbCrLf & ex.Message)
                                    FailCount = True
                                End If
                            End If
                        End Try
doneupdatingthisone:
                    Else
                        ' Reached in standard mode when the target library is absent from
                        ' InstallDir.
                        If Not QuietInstall Then MsgBox("Unable to locate the install folder on this computer.  Verify that the tools are installed correctly or contact support@addin-vendor.example if the problem persists.", , "Install Files not Found")
                        FailCount = True
                    End If

                    iCounter = iCounter + 1
                Next


            Catch ex As Exception
                ' Any other error in the download or install phase ends the pass and is reported
                ' as a failed update.
                If Not QuietInstall Then MsgBox("Error: " & ex.Message)
                FailCount = True
            End Try
            ' These two texts are the strings UpdateUI watches for to show the final message and
            ' close the window.
            If FailCount Then
                LabelMessage = "Update Completed With Errors"
            Else
                LabelMessage = "Finished Update"
            End If
            Me.Dispatcher.BeginInvoke(New UpdateUIDelegate(AddressOf UpdateUI))
        End If
        ' In quiet mode this also closes the window on the up-to-date path, which never sets a
        ' closing status.
        If QuietInstall Then Me.Dispatcher.BeginInvoke(New CloseUIDelegate(AddressOf CloseUI))

    End Sub
    Private Delegate Sub CloseUIDelegate()

    Private Sub CloseUI()
        Me.Close()
    End Sub

    Private Delegate Sub UpdateUIDelegate()

    ''' <summary>
    ''' Applies the shared fields to the controls on the UI thread.
    ''' </summary>
    Private Sub UpdateUI()
        ProgBar.Value = ProgCurrent
        ProgBar.Maximum = ProgMax
        Label1.Content = LabelMessage
        lblProgress.Content = ProgressMessage
        CancelButton.IsEnabled = Not CancelDisable
        ForceUpdateButton.IsEnabled = ShowForceUpdate
        ' Relies on the exact texts set at the end of DoWork; changing either string there stops
        ' the window from closing.
        If LabelMessage = "Update Completed With Errors" Then
            If Not QuietInstall Then MsgBox("Update Completed With Errors", vbOKOnly, "RF Tools Updater")
            Me.Close()
        ElseIf LabelMessage = "Finished Update" Then
            If Not QuietInstall Then MsgBox("Finished Update", vbOKOnly, "RF Tools Updater")
            Me.Close()
        End If

    End Sub

    Private Sub BackgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker.RunWorkerCompleted
    End Sub

    ''' <summary>
    ''' Stops the current downloader. Its FileDownloadStopped event then sets UpdateCancelled for
    ''' DoWork to see.
    ''' </summary>
    Private Sub CancelButton_Click_1(sender As Object, e As System.Windows.RoutedEventArgs) Handles CancelButton.Click

        If Not MyFileDownload Is Nothing Then
            MyFileDownload.StopDownload()
        End If
    End Sub


    Private Sub LinkLabel_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles LinkLabel.MouseDown
        Try
            ' Process.Start passes the address to the shell, which opens it in the default
            ' browser.
            System.Diagnostics.Process.Start("www.addin-vendor.example")
        Catch ex As Exception
            MsgBox("Unable to open web page.  Please go to www.addin-vendor.example", vbOKOnly, "Web error")
        End Try
    End Sub

    ''' <summary>
    ''' The button is enabled only after the up-to-date path, when DoWork has finished. Rerunning
    ''' the worker with PerformForceUpdate set then lists all five libraries.
    ''' </summary>
    Private Sub ForceUpdateButton_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles ForceUpdateButton.Click
        PerformForceUpdate = True
        BackgroundWorker.RunWorkerAsync()
    End Sub

    Private Sub ProxyLabel_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles ProxyLabel.MouseDown
        ' ShowDialog blocks this handler until the settings window is closed.
        Dim ProxySettingsWindow As New ProxySettings
        ProxySettingsWindow.ShowDialog()
    End Sub
End Class
