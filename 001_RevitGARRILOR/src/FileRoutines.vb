Imports System.IO
Imports System
Imports System.Linq


Module FileRoutines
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

        GetValueFromUpdateIni = GetValueFromUpdateIni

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

    Function GetInquiry() As Integer
        Dim myStatus As Integer

        myStatus = Mac2.get_status(Yearnum, False)
        If myStatus = 3 Then
            Dim myForm As New LicenseInfoForm
            myForm.ShowDialog()
        End If

        Return myStatus
    End Function
    Public Sub GetFileUpdates(UpdaterPath As String, NetworkDLLPath As String)

    End Sub
End Module
