' Runs the ASHRAE viewer from its own DLL beside the bridge, without the licence check the other
' bridge commands make. A missing local DLL is first copied from the network, then refreshed if
' the network copy is newer, loaded by path and invoked through reflection.
Imports System
Imports System.IO
Imports Autodesk.Revit
Imports Autodesk.Revit.ApplicationServices
Imports Autodesk.Revit.Attributes
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.UI.Selection

<Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)>
<Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)>
<Autodesk.Revit.Attributes.Journaling(Autodesk.Revit.Attributes.JournalingMode.NoCommandData)>
Public Class UpdateAshraeViewer

    Implements IExternalCommand

    Public Function Execute(ByVal revit As ExternalCommandData, ByRef message As String, ByVal elements As ElementSet) As Result Implements IExternalCommand.Execute
        Dim Result As Result

        Dim ClassName As String = "ADNPlugin.Revit.RMEAshraeViewer.AshraeGraphicsCommand"
        Dim UpdaterPath As String = GetType(UpdateAshraeViewer).Assembly.Location.Replace("2016Bridge.dll", "ADNPlugin-RMEAshraeViewer.dll")

        Dim myCommonRoutines As New CommonRoutines
        Dim NetworkDLLPath As String
        NetworkDLLPath = myCommonRoutines.GetNetworkPathForDll("ADNPlugin-RMEAshraeViewer.dll")

        ' On a first run this installs the DLL straight from the network path, and GetFileUpdates
        ' below covers later, newer copies.
        If Not File.Exists(UpdaterPath) Then
            FileCopy(NetworkDLLPath, UpdaterPath)
        End If

        ' When the DLL is still absent, nothing is loaded or invoked.
        If File.Exists(UpdaterPath) Then
            GetFileUpdates(UpdaterPath, NetworkDLLPath)
            Dim RevitAddIn As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(UpdaterPath)
            Dim UpdatingApp As Object = RevitAddIn.CreateInstance(ClassName)

            Dim Args As Object() = {revit, message, elements}
            Result = UpdatingApp.GetType.InvokeMember("Execute", Reflection.BindingFlags.InvokeMethod, Nothing, UpdatingApp, Args)
            message = Args(1)

            Execute = Result

        Else

        End If
    End Function
End Class
