'The Element Tagger command: the Bridge's UpdateElementTag loads this class by name and runs it.
<Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)> _
<Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)> _
<Autodesk.Revit.Attributes.Journaling(Autodesk.Revit.Attributes.JournalingMode.[NoCommandData])> _
Public Class ElementTag
    Implements Autodesk.Revit.UI.IExternalCommand

    ''' <summary>
    ''' Opens the tagger form and reports Succeeded however the form is closed, so Revit never
    ''' treats this command as cancelled or failed.
    ''' </summary>
    Public Function Execute(revit As Autodesk.Revit.UI.ExternalCommandData, ByRef message As String, _
                  elements As Autodesk.Revit.DB.ElementSet) As Autodesk.Revit.UI.Result Implements Autodesk.Revit.UI.IExternalCommand.Execute
        Dim MyForm As New ElementTagger(revit, message)
        ' ShowDialog blocks until the form closes, so Execute does not return while the tagger is
        ' open.
        MyForm.ShowDialog()
        Return Autodesk.Revit.UI.Result.Succeeded
    End Function

End Class
