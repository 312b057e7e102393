''' <summary>
''' Runs Revit.GARRILOR.PLinker from the add-in assembly after letting GetFileUpdates refresh that
''' file from its network copy. Unlike the other bridges, the inquiry value does not end the command
''' early. It is read first, kept through the update and load, and then picks the string passed to
''' the target's Execute.
''' </summary>
<Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)> _
<Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)> _
<Autodesk.Revit.Attributes.Journaling(Autodesk.Revit.Attributes.JournalingMode.[NoCommandData])> _
Public Class UpdatePLinker
    Implements Autodesk.Revit.UI.IExternalCommand

    Public Function Execute(revit As Autodesk.Revit.UI.ExternalCommandData, ByRef message As String, _
                  elements As Autodesk.Revit.DB.ElementSet) As Autodesk.Revit.UI.Result Implements Autodesk.Revit.UI.IExternalCommand.Execute
        ' The value is only stored here, and it matters only at the branch below.
        Dim auInquiry As Integer = FileRoutines.GetInquiry

        Dim sClassName As String = "Revit.GARRILOR.PLinker"
        Dim sLoadedAssemblyFrom As String = GetType(UpdatePLinker).Assembly.Location
        Dim sNewAssemblyFrom As String = sLoadedAssemblyFrom.Replace("2016Bridge.dll", "2016AddIns.dll")

        Dim sDLLFile As String

        Dim cr As New CommonRoutines
        sDLLFile = cr.GetNetworkPathForDll("2016AddIns.dll")

        'If the DLL in the server location has a more recent date time stamp, use it instead to update.
        FileRoutines.GetFileUpdates(sNewAssemblyFrom, sDLLFile)

        Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(sNewAssemblyFrom)

        Dim obj = oAssembly.CreateInstance(sClassName)

        Dim result As Autodesk.Revit.UI.Result
        ' 3 selects UpdateOnly and any other value selects RFProjects; both paths have already
        ' updated and loaded the assembly.
        If auInquiry = 3 Then
            result = obj.GetType.InvokeMember("Execute", Reflection.BindingFlags.InvokeMethod, Nothing, obj, _
                New Object() _
                {revit, "UpdateOnly", elements})
        Else
            result = obj.GetType.InvokeMember("Execute", Reflection.BindingFlags.InvokeMethod, Nothing, obj, _
                New Object() {revit, "RFProjects", elements})
        End If


        ' Whatever Result the target returns is passed straight back to Revit.
        Return result

    End Function

End Class
