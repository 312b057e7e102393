' Checks FileRoutines' copy-when-newer update and its ini reading and writing. Every file lives in
' a random temp folder created per test instance, and WriteFile stamps each file's last-write time
' so that newer and older can be set exactly.
Imports System.IO
Imports Revit.GARRILOR

Public Class FileRoutinesTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder and never sees
    ''' another test's local.dll.
    ''' </summary>
    ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Function WriteFile(Name As String, Text As String, Written As Date) As String
        Dim FilePath As String = Path.Combine(Folder, Name)
        File.WriteAllText(FilePath, Text)
        ' The time is set after writing because WriteAllText would otherwise leave the current
        ' time on the file.
        File.SetLastWriteTime(FilePath, Written)
        Return FilePath
    End Function

    <Fact>
    Sub GetFileUpdatesCopiesANewerNetworkDll()
        Dim LocalDll = WriteFile("local.dll", "old", #1/1/2020#)
        FileRoutines.GetFileUpdates(LocalDll, WriteFile("network.dll", "new", #1/1/2021#))
        Assert.Equal("new", File.ReadAllText(LocalDll))
    End Sub

    <Fact>
    Sub GetFileUpdatesLeavesAnOlderNetworkDll()
        Dim LocalDll = WriteFile("local.dll", "local", #1/1/2021#)
        FileRoutines.GetFileUpdates(LocalDll, WriteFile("network.dll", "older", #1/1/2020#))
        Assert.Equal("local", File.ReadAllText(LocalDll))
    End Sub

    <Fact>
    Sub GetFileUpdatesCopiesWhenTheLocalDllIsMissing()
        Dim LocalDll = Path.Combine(Folder, "local.dll")
        ' A missing local file is treated as out of date: the network copy is taken whatever its
        ' date.
        FileRoutines.GetFileUpdates(LocalDll, WriteFile("network.dll", "new", #1/1/2020#))
        Assert.Equal("new", File.ReadAllText(LocalDll))
    End Sub

    <Fact>
    Sub GetFileUpdatesDoesNothingWithoutANetworkDll()
        Dim LocalDll = Path.Combine(Folder, "local.dll")
        FileRoutines.GetFileUpdates(LocalDll, Path.Combine(Folder, "network.dll"))
        ' The network path that CommonRoutines gives for 2016AddIns.dll is tried as well; the
        ' local file must still not appear.
        FileRoutines.GetFileUpdates(LocalDll, New CommonRoutines().GetNetworkPathForDll("2016AddIns.dll"))
        Assert.False(File.Exists(LocalDll))
    End Sub

    <Fact>
    Sub CreateNewUpdateIniWritesTheAssumedVersions()
        FileRoutines.CreateNewUpdateIni()
        ' This is the real My Documents folder, not the temp folder. Each of the five libraries
        ' must read "1.0.0".
        Dim IniPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/RFTools Files/Updates/Updates2016.ini"
        For Each Library In {"2016ParameterXfmr", "2016AddIns", "2016Bridge", "2016FormGraph", "2016Ribbon"}
            Assert.Equal("1.0.0", FileRoutines.GetValueFromUpdateIni(Library, IniPath))
        Next
    End Sub

    <Fact>
    Sub WriteorCreateValueAndIniReplacesAPresentKeyAndAppendsAMissingOne()
        Dim IniPath = WriteFile("settings.ini", "[ToolBarName]=RF Tools" & vbCrLf & "[ShowButton_DraftXL]=True" & vbCrLf, Now)
        FileRoutines.WriteorCreateValueAndIni(IniPath, "ShowButton_DraftXL", "False")
        FileRoutines.WriteorCreateValueAndIni(IniPath, "ShowButton_FreeMove", "False")
        ' The present key is rewritten in place, keeping line order, and the missing key is
        ' appended as a new last line.
        Assert.Equal({"[ToolBarName]=RF Tools", "[ShowButton_DraftXL]=False", "[ShowButton_FreeMove]=False"}, File.ReadAllLines(IniPath))
        Assert.Equal("False", FileRoutines.GetValueFromUpdateIni("ShowButton_DraftXL", IniPath))
    End Sub

    <Fact>
    Sub WriteorCreateValueAndIniCreatesAMissingIni()
        Dim IniPath = Path.Combine(Folder, "new.ini")
        FileRoutines.WriteorCreateValueAndIni(IniPath, "ElementTaggerTemplatePath", "presets.txt")
        Assert.Equal("presets.txt", FileRoutines.GetValueFromUpdateIni("ElementTaggerTemplatePath", IniPath))
    End Sub
End Class
