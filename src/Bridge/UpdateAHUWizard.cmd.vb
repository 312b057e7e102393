' Runs the AHU wizard, whose class lives in the shared add-ins DLL. After the licence check, it
' refreshes three sibling DLLs from their network copies, loads the add-ins DLL by path and hands
' Revit's command arguments to that class's Execute through reflection. The refresh has to come
' before Assembly.LoadFrom so that the copy that runs is the updated one.
Imports System
Imports Autodesk.Revit
Imports Autodesk.Revit.ApplicationServices
Imports Autodesk.Revit.Attributes
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.UI.Selection

<Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)>
<Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)>
<Autodesk.Revit.Attributes.Journaling(Autodesk.Revit.Attributes.JournalingMode.NoCommandData)>
Public Class UpdateAHUWizard
    Implements IExternalCommand
    Public Function Execute(ByVal revit As ExternalCommandData, ByRef message As String, ByVal elements As ElementSet) As Result Implements IExternalCommand.Execute
        Dim Result As Result
        Dim Inquiry As Integer
        Inquiry = GetInquiry()
        If Inquiry = 3 Then
            Exit Function
        End If
        Dim ClassName As String = "Revit.GARRILOR.AHUWizard"

        ' Sibling paths come from swapping the bridge file name in this assembly's location, for
        ' example C:\Addins\2016Bridge.dll becomes C:\Addins\2016AddIns.dll.
        Dim UpdaterPath As String = GetType(UpdateAHUWizard).Assembly.Location.Replace("2016Bridge.dll", "2016AddIns.dll")
        Dim AHUCreatorPath As String = GetType(UpdateAHUWizard).Assembly.Location.Replace("2016Bridge.dll", "2016AHUCreator.dll")
        Dim FormGraphPath As String = GetType(Updateparametermodifier).Assembly.Location.Replace("2016Bridge.dll", "2016FormGraph.dll")

        Dim myCommonRoutines As New CommonRoutines
        Dim NetworkDLLPath, NetworkAHUCreatorDLLPath, NetworkFormGraphPath As String
        NetworkDLLPath = myCommonRoutines.GetNetworkPathForDll("2016AddIns.dll")
        NetworkAHUCreatorDLLPath = myCommonRoutines.GetNetworkPathForDll("2016AHUCreator.dll")
        NetworkFormGraphPath = myCommonRoutines.GetNetworkPathForDll("2016FormGraph.dll")

        ' The local add-ins DLL must already exist, because this check returns Failed before
        ' GetFileUpdates could copy it in; here the DLL is only refreshed.
        If Dir(UpdaterPath) = "" Then
            MsgBox("Error loading.  Please Verify that the addin has been installed correctly.")
            Execute = Autodesk.Revit.UI.Result.Failed
            Exit Function
        End If

        GetFileUpdates(UpdaterPath, NetworkDLLPath)
        GetFileUpdates(AHUCreatorPath, NetworkAHUCreatorDLLPath)
        GetFileUpdates(FormGraphPath, NetworkFormGraphPath)

        Dim RevitAddIn As Reflection.Assembly = Reflection.Assembly.LoadFrom(UpdaterPath)
        Dim UpdatingApp As Object = RevitAddIn.CreateInstance(ClassName)

        ' The message goes in by value inside the array, and reflection writes any ByRef change
        ' back into Args(1), which is then copied out.
        Dim Args As Object() = {revit, message, elements}
        Result = UpdatingApp.GetType.InvokeMember("Execute", Reflection.BindingFlags.InvokeMethod, Nothing, UpdatingApp, Args)
        message = Args(1)
        Execute = Result
    End Function
End Class
