''' <summary>
''' Lets other code run Revit.GARRILOR.FamilyParamScheduler2 from the add-in assembly after
''' refreshing it from its network copy. Unlike the command classes, it does not implement
''' IExternalCommand. Its Execute takes a UIApplication and, after the same inquiry check, update
''' and load, forwards only that object to the target's Execute.
''' </summary>
<Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)> _
<Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)> _
<Autodesk.Revit.Attributes.Journaling(Autodesk.Revit.Attributes.JournalingMode.[NoCommandData])> _
Public Class UpdateFamilyParamScheduler2

    Public Function Execute(ByVal revitApp As Autodesk.Revit.UI.UIApplication) As Autodesk.Revit.UI.Result
        Dim auInquiry As Integer = FileRoutines.GetInquiry

        ' A value of 3 ends the call with Succeeded before any file work.
        If auInquiry = 3 Then
            Return Autodesk.Revit.UI.Result.Succeeded
        End If

        Dim sClassName As String = "Revit.GARRILOR.FamilyParamScheduler2"
        Dim sLoadedAssemblyFrom As String = GetType(UpdateFamilyParamScheduler2).Assembly.Location
        Dim sNewAssemblyFrom As String = sLoadedAssemblyFrom.Replace("2016Bridge.dll", "2016AddIns.dll")

        Dim sDLLFile As String

        Dim cr As New CommonRoutines
        sDLLFile = cr.GetNetworkPathForDll("2016AddIns.dll")

        'If the DLL in the server location has a more recent date time stamp, use it instead to update.
        FileRoutines.GetFileUpdates(sNewAssemblyFrom, sDLLFile)

        Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(sNewAssemblyFrom)

        Dim obj = oAssembly.CreateInstance(sClassName)

        Dim result As Autodesk.Revit.UI.Result
        ' The argument array holds one element, so the target's Execute must accept a single
        ' UIApplication parameter.
        result = obj.GetType.InvokeMember("Execute", Reflection.BindingFlags.InvokeMethod, Nothing, obj, _
        New Object() _
        {revitApp})

        Return result
    End Function

End Class
