''' <summary>
''' Runs the CADLineWeightFile class of 2016AddIns.dll as a Revit command, bound to it only by name
''' at run time. After the GetInquiry check, the add-ins DLL beside this one is refreshed from its
''' network copy and then loaded. The class's Execute is then invoked with Revit's own arguments,
''' and its result and message become this command's.
''' </summary>
<Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)> _
<Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)> _
<Autodesk.Revit.Attributes.Journaling(Autodesk.Revit.Attributes.JournalingMode.[NoCommandData])> _
Public Class UpdateCADLineWeightFile

    Implements Autodesk.Revit.UI.IExternalCommand

    Public Function Execute(revit As Autodesk.Revit.UI.ExternalCommandData, ByRef message As String, _
                  elements As Autodesk.Revit.DB.ElementSet) As Autodesk.Revit.UI.Result Implements Autodesk.Revit.UI.IExternalCommand.Execute
        Dim auInquiry As Integer = FileRoutines.GetInquiry

        If auInquiry = 3 Then
            Return Autodesk.Revit.UI.Result.Succeeded
        End If

        Dim sClassName As String = "Revit.GARRILOR.CADLineWeightFile"
        ' Any type in this assembly gives the same Location, so naming UpdateOtherTool2 here still
        ' finds this bridge DLL's path.
        Dim sLoadedAssemblyFrom As String = GetType(UpdateOtherTool2).Assembly.Location
        Dim sNewAssemblyFrom As String = sLoadedAssemblyFrom.Replace("2016Bridge.dll", "2016AddIns.dll")

        Dim sDLLFile As String

        Dim cr As New CommonRoutines
        sDLLFile = cr.GetNetworkPathForDll("2016AddIns.dll")

        'If the DLL in the server location has a more recent date time stamp, use it instead to update.
        FileRoutines.GetFileUpdates(sNewAssemblyFrom, sDLLFile)

        Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(sNewAssemblyFrom)

        Dim obj = oAssembly.CreateInstance(sClassName)

        Dim result As Autodesk.Revit.UI.Result
        Dim Args As Object() = {revit, message, elements}
        result = obj.GetType.InvokeMember("Execute", Reflection.BindingFlags.InvokeMethod, Nothing, obj, _
        Args)
        ' Reflection writes the ByRef message back into Args(1), and copying it out passes the
        ' add-in's message on to Revit.
        message = Args(1)

        Return result
    End Function

End Class
