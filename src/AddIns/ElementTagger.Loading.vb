Imports System.IO
Imports System.IO.File
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.Attributes

Partial Public Class ElementTagger
    Inherits System.Windows.Forms.Form

    Dim ListOfPresetNames As New List(Of String)
    Dim AllTagCreationProperties As New List(Of TagCreationProperty)
    Dim ListOfPurgedElements As New List(Of Element)

    Public Sub New(ByVal RevitData As Autodesk.Revit.UI.ExternalCommandData, ByVal messageString As String)
        HasCancelled = False
        DoneInitializing = False
        revit = RevitData
        ' Assemble our variables
        MyApp = revit.Application
        MyUIDoc = MyApp.ActiveUIDocument
        MyDoc = MyApp.ActiveUIDocument.Document

        ' This call is required by the designer.
        InitializeComponent()

        ' Unless the user's domain contains or equals one of two names, the form goes on only when
        ' messageString contains "RFProjects". Otherwise a message box appears and the constructor
        ' returns early, leaving the template path unset and the combo box empty.
        If Not (System.Environment.UserDomainName.ToUpper.Contains("GARNETRA") Or System.Environment.UserDomainName.ToUpper = "TT") Then
            If Not messageString.Contains("RFProjects") Then
                MsgBox("Unable to initialize form.", , "ERROR CODE: ID-10-T")
                Exit Sub
            End If
        End If

        'Set default for MyDocsPath variable
        MyDocsPath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)

        'Check for existence of Documents\RFTools Files folder, if it doesn't exist create it... this shouldn't ever happen (since RFSettings.ini would be stored in the folder)
        RFToolsFilesPath = MyDocsPath & "\RFTools Files\"
        ' Creating a folder that already exists raises no error, so this runs on every start.
        My.Computer.FileSystem.CreateDirectory(RFToolsFilesPath)

        'Get the ini file path for calls to WriteorCreateValue()
        Dim ThisIniPath As String = RFToolsFilesPath & "RFSettings.ini"

        'Return "" if no file exists, otherwise return the template file path
        If File.Exists(ThisIniPath) Then
            ' An existing ini may still lack the key. An empty result leads to the same default
            ' choice used when there is no ini, and that choice is written back so later starts
            ' read it directly.
            MyTemplatesFilePath = FileRoutines.GetValueFromUpdateIni("ElementTaggerTemplatePath", ThisIniPath)
            If MyTemplatesFilePath = "" Then
                If System.Environment.UserDomainName.ToUpper.Contains("GARNETRA") Or System.Environment.UserDomainName.ToUpper = "TT" Then
                    ' The domain decides between two network copies. If the chosen copy is not
                    ' found, the local file in the tools folder is used instead.
                    If System.Environment.UserDomainName.ToUpper = "GLUMACSH" Then
                        MyTemplatesFilePath = "\\hq-files.example\Data\GARNETRA RESOURCE\STANDARDS\Revit\Tools\AddIns\Resources\Common\ElementTaggerTemplates - GARNETRA.txt"
                    Else
                        MyTemplatesFilePath = "\\data1.example\Revit\Tools\AddIns\Resources\Common\ElementTaggerTemplates - GARNETRA.txt"
                    End If
                    If Not File.Exists(MyTemplatesFilePath) Then
                        'the location specified was NOT found... replace with filepath in the RFTools Files folder
                        MyTemplatesFilePath = RFToolsFilesPath & "ElementTaggerTemplates.txt"
                    End If
                Else
                    MyTemplatesFilePath = RFToolsFilesPath & "ElementTaggerTemplates.txt"
                End If
                'write value to the ini file
                FileRoutines.WriteorCreateValueAndIni(ThisIniPath, "ElementTaggerTemplatePath", MyTemplatesFilePath)
            End If
        Else
            If System.Environment.UserDomainName.ToUpper.Contains("GARNETRA") Or System.Environment.UserDomainName.ToUpper = "TT" Then
                If System.Environment.UserDomainName.ToUpper = "GLUMACSH" Then
                    MyTemplatesFilePath = "\\hq-files.example\Data\GARNETRA RESOURCE\STANDARDS\Revit\Tools\AddIns\Resources\Common\ElementTaggerTemplates - GARNETRA.txt"
                Else
                    MyTemplatesFilePath = "\\data1.example\Revit\Tools\AddIns\Resources\Common\ElementTaggerTemplates - GARNETRA.txt"
                End If
                If Not File.Exists(MyTemplatesFilePath) Then
                    'the location specified was NOT found... replace with filepath in the RFTools Files folder
                    MyTemplatesFilePath = RFToolsFilesPath & "ElementTaggerTemplates.txt"
                End If
            Else
                MyTemplatesFilePath = RFToolsFilesPath & "ElementTaggerTemplates.txt"
            End If

            ' With no ini yet, the default path is saved under the same key that the read branch
            ' looks up.
            FileRoutines.WriteorCreateValueAndIni(ThisIniPath, "ElementTaggerTemplatePath", MyTemplatesFilePath)

        End If

        If Not File.Exists(MyTemplatesFilePath) Then ' if the templates file does not exist
            Try
                ' The folders on the path are created first because WriteAllBytes throws when the
                ' target folder is missing. The file is then filled with the
                ' ElementTaggerTemplates resource bytes.
                My.Computer.FileSystem.CreateDirectory(FolderFromFileName(MyTemplatesFilePath)) 'need to create subfolders (if they do not exist) before creating the file
                System.IO.File.WriteAllBytes(MyTemplatesFilePath, My.Resources.ElementTaggerTemplates)
            Catch ex As Exception
                ' A failure in either step is only reported. The constructor carries on with this
                ' path even though no file is there.
                MsgBox("Unable to find or create templates file: " & MyTemplatesFilePath, , "Missing File")
            End Try
        End If

        ' Kept under its own key so that the combo box can offer the last two templates.
        Dim MyPreviousTemplatePath As String = FileRoutines.GetValueFromUpdateIni("ElementTaggerTemplatePreviousPath", ThisIniPath)

        'Populate the CurrentTemplateFileBox ComboBox with the last two templates opened
        CurrentTemplateFileBox.Items.Clear()
        CurrentTemplateFileBox.Items.Add(MyTemplatesFilePath)
        ' An empty value adds no second entry, so the box holds one or two paths, with the current
        ' path first and shown.
        If MyPreviousTemplatePath <> "" Then
            CurrentTemplateFileBox.Items.Add(MyPreviousTemplatePath)
        End If
        CurrentTemplateFileBox.Text = MyTemplatesFilePath

        DoneInitializing = True

    End Sub

    Private Sub ElementTagger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Reset here because Load fills controls again after the constructor has already set the
        ' flag to true.
        DoneInitializing = False

        ComboBoxCategory.Items.Clear()

        ' IsTagCategory keeps only tag categories. A name test then drops any name containing
        ' "room" or "space" in any letter case, so "Room Tags" is skipped while "Door Tags" is
        ' listed.
        For Each cat As Category In MyDoc.Settings.Categories
            Try
                If cat.IsTagCategory Then
                    Dim s As String = cat.Name
                    If Not (s.ToLower.Contains("room") Or s.ToLower.Contains("space")) Then
                        ComboBoxCategory.Items.Add(s)
                    End If
                End If
            Catch ex As Exception
                Dim s As String = ""
            End Try
        Next
        ' If no tag categories are left, the box stays empty with nothing selected.
        If ComboBoxCategory.Items.Count > 0 Then
            ComboBoxCategory.Text = ComboBoxCategory.Items(0)
        End If

        ' Presets are read from the path shown in the template box, which the constructor set to
        ' the current template. Only after that are the list boxes set to the "<None>" preset and
        ' the tag list refreshed from it.
        ReadElementTaggerPresetsFromTextFile(CurrentTemplateFileBox.Text)
        SetListBoxesFromPresets("<None>")
        RefreshTagListFromSelectedPreset()

        Dim SelectedIDs As List(Of ElementId) = MyUIDoc.Selection.GetElementIds
        ' The count reflects the selection at the moment the form loads, so three selected
        ' elements give "3 Elements in Selection".
        Me.LabelNumElementsSelected.Text = SelectedIDs.Count & " Elements in Selection"

        ' Set last, so the flag is true only once the categories, presets and count are all in
        ' place.
        DoneInitializing = True

    End Sub

End Class
