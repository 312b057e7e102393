'Customize Toolbar: the toolbar name and which buttons the Ribbon shows, in the RFSettings.ini that the Ribbon reads when Revit starts.
<Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)>
<Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)>
<Autodesk.Revit.Attributes.Journaling(Autodesk.Revit.Attributes.JournalingMode.NoCommandData)>
Public Class ConfigureToolbar
    Implements Autodesk.Revit.UI.IExternalCommand

    Public Function Execute(revit As Autodesk.Revit.UI.ExternalCommandData, ByRef message As String,
                  elements As Autodesk.Revit.DB.ElementSet) As Autodesk.Revit.UI.Result Implements Autodesk.Revit.UI.IExternalCommand.Execute
        'The Ribbon's settings file, or the file it names when UseNetworkSettings is true
        Dim RFFilesFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\RFTools Files\"
        IO.Directory.CreateDirectory(RFFilesFolder)
        Dim RFSettingsIniPath As String = RFFilesFolder & "RFSettings.ini"
        If FileRoutines.GetValueFromUpdateIni("UseNetworkSettings", RFSettingsIniPath).ToLower() = "true" Then
            RFSettingsIniPath = FileRoutines.GetValueFromUpdateIni("NetworkSettingsFilePath", RFSettingsIniPath)
        End If

        Dim myForm As New ConfigureToolbarForm(RFSettingsIniPath)
        If myForm.ShowDialog() <> DialogResult.OK Then
            Return Autodesk.Revit.UI.Result.Cancelled
        End If
        Autodesk.Revit.UI.TaskDialog.Show("Customize Toolbar", "The toolbar changes apply when Revit next starts.")
        Return Autodesk.Revit.UI.Result.Succeeded
    End Function
End Class
