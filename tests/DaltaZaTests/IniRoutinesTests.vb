Imports System.IO
Imports DaltaZa

Public Class IniRoutinesTests
    'After installing a library the updater records its web version, which the next check reads back
    <Fact>
    Sub WriteValueToIniRecordsANewVersionThatGetValueFromUpdateIniReadsBack()
        Dim UpdateIniFile As String = Path.GetTempFileName()
        File.WriteAllLines(UpdateIniFile, {"[2016AddIns]=1.0.0", "[2016Bridge]=1.0.0"})

        WriteValueToIni(UpdateIniFile, "2016AddIns", "1.2.0")

        Assert.Equal("1.2.0", GetValueFromUpdateIni("2016AddIns", UpdateIniFile))
        Assert.Equal("1.0.0", GetValueFromUpdateIni("2016Bridge", UpdateIniFile))
        File.Delete(UpdateIniFile)
    End Sub
End Class
