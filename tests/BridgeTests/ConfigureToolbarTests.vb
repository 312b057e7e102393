' Drives the toolbar configuration dialog over a prepared settings ini and reads back the values
' the command wrote. RunConfigureToolbar writes the ini first, then queues the dialog action, then
' executes the command, so the dialog loads its boxes from the prepared file.
Imports System.IO
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Revit.GARRILOR

'The command reads My Documents\RFTools Files\RFSettings.ini: run these with HOME set to a scratch folder.
Public Class ConfigureToolbarTests
    ReadOnly HomeIniPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "RFTools Files", "RFSettings.ini")

    Function RunConfigureToolbar(HomeIni As String, Act As Action(Of ConfigureToolbarForm)) As Autodesk.Revit.UI.Result
        ' CreateDirectory does nothing if the folder already exists, so reruns reuse it.
        Directory.CreateDirectory(Path.GetDirectoryName(HomeIniPath))
        File.WriteAllText(HomeIniPath, HomeIni)
        WhenShown(Of ConfigureToolbarForm)(Act)
        Return New ConfigureToolbar().Execute(New ExternalCommandData(New UIApplication(New Document())), "", New ElementSet())
    End Function

    ''' <summary>
    ''' Single throws when no box, or more than one box, carries that text, so a renamed or
    ''' duplicated button fails the test here.
    ''' </summary>
    Shared Function ButtonBox(Dialog As Form, Name As String) As CheckBox
        Return Dialog.Controls.OfType(Of CheckBox)().Single(Function(Box) Box.Text = Name)
    End Function

    Shared Sub ClickOK(Dialog As Form)
        Dialog.AcceptButton.PerformClick()
        ' A second WhenShown closes the next visible form after OK, so a message shown after OK
        ' cannot block the command.
        WhenShown(Of Form)(Sub(Message) Message.Close())
    End Sub

    <Fact>
    Sub OKWritesTheToolbarNameAndFalseForUncheckedBoxes()
        Dim StartedChecked As Boolean() = Nothing
        ' FreeMove is written in lower case and ElementTag is absent. The expected start states
        ' True, False, True show that "false" reads as unchecked and that a missing key reads as
        ' checked.
        Dim Result = RunConfigureToolbar("[ShowButton_DraftXL]=True" & vbCrLf & "[ShowButton_FreeMove]=false" & vbCrLf,
            Sub(Dialog)
                StartedChecked = {ButtonBox(Dialog, "DraftXL").Checked, ButtonBox(Dialog, "FreeMove").Checked, ButtonBox(Dialog, "ElementTag").Checked}
                ButtonBox(Dialog, "DraftXL").Checked = False
                ButtonBox(Dialog, "ElementTag").Checked = False
                Dialog.Controls.OfType(Of TextBox)().Single().Text = "My Tools"
                ClickOK(Dialog)
            End Sub)

        Assert.Equal(Autodesk.Revit.UI.Result.Succeeded, Result)
        Assert.Equal({True, False, True}, StartedChecked)
        Assert.Equal("My Tools", FileRoutines.GetValueFromUpdateIni("ToolBarName", HomeIniPath))
        ' FreeMove was never touched but started unchecked, so it is still written as False.
        ' Licensing never appeared in the ini, yet it is written as True.
        For Each Hidden In {"DraftXL", "ElementTag", "FreeMove"}
            Assert.Equal("False", FileRoutines.GetValueFromUpdateIni("ShowButton_" & Hidden, HomeIniPath))
        Next
        Assert.Equal("True", FileRoutines.GetValueFromUpdateIni("ShowButton_Licensing", HomeIniPath))
    End Sub

    <Fact>
    Sub OKWritesToTheNetworkSettingsFileWhenUseNetworkSettingsIsTrue()
        Dim NetworkIniPath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' The home ini only points at the network file. After OK, the change must land in the
        ' network file, and the home ini must stay byte for byte as written.
        Dim HomeIni As String = "[UseNetworkSettings]=True" & vbCrLf & "[NetworkSettingsFilePath]=" & NetworkIniPath & vbCrLf
        RunConfigureToolbar(HomeIni, Sub(Dialog)
                                         ButtonBox(Dialog, "GetUpdates").Checked = False
                                         ClickOK(Dialog)
                                     End Sub)

        Assert.Equal("False", FileRoutines.GetValueFromUpdateIni("ShowButton_GetUpdates", NetworkIniPath))
        Assert.Equal(HomeIni, File.ReadAllText(HomeIniPath))
    End Sub

    <Fact>
    Sub CancelWritesNothing()
        Dim Result = RunConfigureToolbar("[ShowButton_DraftXL]=True" & vbCrLf,
            Sub(Dialog)
                ButtonBox(Dialog, "DraftXL").Checked = False
                Dialog.CancelButton.PerformClick()
            End Sub)

        ' A box was unchecked before Cancel, yet the result is Cancelled and the file keeps its
        ' exact original text.
        Assert.Equal(Autodesk.Revit.UI.Result.Cancelled, Result)
        Assert.Equal("[ShowButton_DraftXL]=True" & vbCrLf, File.ReadAllText(HomeIniPath))
    End Sub
End Class
