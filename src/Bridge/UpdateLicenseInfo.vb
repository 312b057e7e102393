'Licensing/Activation: shows the licence information. It edits nothing, so it runs without the licence check.
<Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)>
<Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)>
<Autodesk.Revit.Attributes.Journaling(Autodesk.Revit.Attributes.JournalingMode.NoCommandData)>
Public Class UpdateLicenseInfo
    Implements Autodesk.Revit.UI.IExternalCommand

    ''' <summary>
    ''' Shows the licence form modally and returns Succeeded however it is closed. No transaction is
    ''' opened, since nothing in the document changes.
    ''' </summary>
    Public Function Execute(revit As Autodesk.Revit.UI.ExternalCommandData, ByRef message As String,
                  elements As Autodesk.Revit.DB.ElementSet) As Autodesk.Revit.UI.Result Implements Autodesk.Revit.UI.IExternalCommand.Execute
        ' The licence status is fetched in this constructor, before the dialog appears.
        Dim myForm As New LicenseInfoForm
        myForm.ShowDialog()
        Return Autodesk.Revit.UI.Result.Succeeded
    End Function
End Class
