Public Class CommonRoutines
    'The Ribbon keeps the network settings here (CheckRibbonUpdates copies them from the network share)
    Const RFToolsIniPath As String = "C:\Revit\Common\RFTools.ini"

    'The full path of the network copy of a DLL; empty when no network folder is set
    Public Function GetNetworkPathForDll(ByVal DllName As String) As String
        Dim NetworkFolder As String = FileRoutines.GetValueFromUpdateIni("2016AddinsNetworkPath", RFToolsIniPath)
        If NetworkFolder = "" Then Return ""
        Return NetworkFolder & DllName
    End Function
End Class
