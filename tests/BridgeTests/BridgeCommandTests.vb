Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Revit.GARRILOR

Public Class BridgeCommandTests
    <Fact>
    Sub CommandMeetsTheLicenceRefusalAndLoadsNoTool()
        Dim Status As String = Nothing
        WhenShown(Of LicenseInfoForm)(Sub(Dialog)
                                          Status = Dialog.Controls.OfType(Of Label)().Single().Text
                                          Dialog.AcceptButton.PerformClick()
                                      End Sub)
        Dim Message As String = ""
        Dim Result = New UpdateElementTag().Execute(New ExternalCommandData(New UIApplication(New Document())), Message, New ElementSet())

        Assert.Equal(Autodesk.Revit.UI.Result.Succeeded, Result)
        Assert.Contains("status 3", Status)
        Assert.DoesNotContain(AppDomain.CurrentDomain.GetAssemblies(), Function(Loaded) Loaded.GetName().Name = "2016AddIns")
    End Sub
End Class
