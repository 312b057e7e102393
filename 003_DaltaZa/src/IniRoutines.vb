'The updater's ini routines: it compiles in the Bridge's FileRoutines (GetValueFromUpdateIni, CreateNewUpdateIni)
Public Module IniRoutines
    'Records a value (a library's installed version) in the versions ini, as the Bridge's WriteorCreateValueAndIni does
    Public Sub WriteValueToIni(IniFilePath As String, ParameterName As String, ValueToWrite As String)
        WriteorCreateValueAndIni(IniFilePath, ParameterName, ValueToWrite)
    End Sub
End Module
