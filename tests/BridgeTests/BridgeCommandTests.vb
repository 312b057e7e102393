' Runs bridge commands against an empty document and answers the dialogs they raise through
' WhenShown, checking what each command returns and what it shows.
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Revit.GARRILOR

Public Class BridgeCommandTests
    <Fact>
    Sub CommandMeetsTheLicenceRefusalAndLoadsNoTool()
        Dim Status As String = Nothing
        ' The licence form is modal, so the handler is queued before Execute runs; it reads the
        ' form's only label and then accepts.
        WhenShown(Of LicenseInfoForm)(Sub(Dialog)
                                          Status = Dialog.Controls.OfType(Of Label)().Single().Text
                                          Dialog.AcceptButton.PerformClick()
                                      End Sub)
        Dim Message As String = ""
        Dim Result = New UpdateElementTag().Execute(New ExternalCommandData(New UIApplication(New Document())), Message, New ElementSet())

        Assert.Equal(Autodesk.Revit.UI.Result.Succeeded, Result)
        Assert.Contains("status 3", Status)
        ' No loaded assembly named 2016AddIns shows that the command stopped after the licence
        ' refusal and never loaded the tool, yet it still returned Succeeded.
        Assert.DoesNotContain(AppDomain.CurrentDomain.GetAssemblies(), Function(Loaded) Loaded.GetName().Name = "2016AddIns")
    End Sub

    <Fact>
    Sub UpdateAshraeViewerRunsThePlugInAndReturnsItsResult()
        Dim Shown As String = Nothing
        ' Form as the type matches the first visible form of any kind, whose title is then
        ' checked.
        WhenShown(Of Form)(Sub(Dialog)
                               Shown = Dialog.Text
                               Dialog.Close()
                           End Sub)
        Dim Result = New UpdateAshraeViewer().Execute(New ExternalCommandData(New UIApplication(New Document())), "", New ElementSet())

        Assert.Equal(Autodesk.Revit.UI.Result.Succeeded, Result)
        Assert.Equal("ASHRAE Viewer", Shown)
    End Sub
End Class
