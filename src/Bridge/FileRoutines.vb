Imports System.IO
Imports System
Imports System.Linq


Public Module FileRoutines
    Const VersionYear As Integer = 2016
    Const Yearnum = 16


    Function GetValueFromUpdateIni(ByVal ParameterName As String, ByVal INIPathToRead As String) As String
        ' Let's first define a result
        GetValueFromUpdateIni = "" ' Nothing
        If Dir(INIPathToRead) = "" Then Exit Function

        ' Set up a dynamic List
        Dim ByteParts As New List(Of String)
        Dim IniParts As Array

        ' Put each byte into the byteparts list
        IniParts = IO.File.ReadAllLines(INIPathToRead)

        ByteParts.AddRange(IniParts)
        Array.Clear(IniParts, 0, IniParts.Length)

        Dim iCount As Integer
        For iCount = 0 To ByteParts.Count - 1
            If InStr(ByteParts.Item(iCount), "[" & ParameterName & "]=") Then
                GetValueFromUpdateIni = Mid(ByteParts.Item(iCount), Len(ParameterName) + 4)
                Exit For
            End If
        Next

    End Function

    Public Function FileInUse(ByVal sFile As String) As Boolean
        Dim iFileNum As Short

        If File.Exists(sFile) Then
            Try
                iFileNum = FreeFile()
                FileOpen(iFileNum, sFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                FileClose(iFileNum)

            Catch
                FileInUse = True
                Exit Function
            End Try
        End If

    End Function 'Ends FileInuse() function

#If Not DALTAZA Then 'the updater compiles this file in alone, without the licence component
    Function GetInquiry() As Integer
        Dim myStatus As Integer

        myStatus = Mac2.get_status(Yearnum, False)
        If myStatus = 3 Then
            Dim myForm As New LicenseInfoForm
            myForm.ShowDialog()
        End If

        Return myStatus
    End Function
#End If
    Public Sub GetFileUpdates(UpdaterPath As String, NetworkDLLPath As String)
        If NetworkDLLPath = "" OrElse Not File.Exists(NetworkDLLPath) Then Exit Sub
        If File.Exists(UpdaterPath) Then
            If File.GetLastWriteTime(NetworkDLLPath) <= File.GetLastWriteTime(UpdaterPath) Then Exit Sub
            If FileInUse(UpdaterPath) Then Exit Sub
        End If
        File.Copy(NetworkDLLPath, UpdaterPath, True)
    End Sub

    'Writes the versions ini with the versions the updater assumes when it has none
    Public Sub CreateNewUpdateIni()
        Dim UpdatesFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\RFTools Files\Updates\"
        Directory.CreateDirectory(UpdatesFolder)
        File.WriteAllLines(UpdatesFolder & "Updates" & VersionYear & ".ini", {"[2016ParameterXfmr]=1.0.0", "[2016AddIns]=1.0.0", "[2016Bridge]=1.0.0", "[2016FormGraph]=1.0.0", "[2016Ribbon]=1.0.0"})
    End Sub

    'Replaces the value of [ParameterName]= in the ini, or adds the line; creates the ini when missing
    Public Function WriteorCreateValueAndIni(IniFilePath As String, ParameterName As String, ValueToWrite As String) As Boolean
        Dim Lines As New List(Of String)
        If File.Exists(IniFilePath) Then Lines.AddRange(File.ReadAllLines(IniFilePath))
        Dim ParameterIndex As Integer = Lines.FindIndex(Function(Line) InStr(Line, "[" & ParameterName & "]=", CompareMethod.Text) > 0)
        If ParameterIndex = -1 Then
            Lines.Add("[" & ParameterName & "]=" & ValueToWrite)
        Else
            Lines(ParameterIndex) = "[" & ParameterName & "]=" & ValueToWrite
        End If
        File.WriteAllLines(IniFilePath, Lines, System.Text.Encoding.Unicode)
        Return True
    End Function

    'True when the web version is newer than the installed one, comparing part by part (1.10.0 is newer than 1.9.0); text that is no version compares as text
    Public Function IsNewerVersion(WebVersion As String, CurrentVersion As String) As Boolean
        Dim Web As System.Version = Nothing, Current As System.Version = Nothing
        If System.Version.TryParse(WebVersion, Web) And System.Version.TryParse(CurrentVersion, Current) Then Return Web > Current
        Return WebVersion > CurrentVersion
    End Function
End Module
