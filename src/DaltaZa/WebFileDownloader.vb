Imports System.IO
Imports System.Net

'Downloads the update files for MainWindow, through the proxy of the Proxy Settings window when one is set.
'It works on the caller's thread (MainWindow's BackgroundWorker) and raises its events there.
Public Class WebFileDownloader
    Public Event FileDownloadSizeObtained(ByVal iFileSize As Long)
    Public Event AmountDownloadedChanged(ByVal iNewProgress As Long)
    Public Event FileDownloadComplete()
    Public Event FileDownloadFailed(ByVal ex As Exception)
    Public Event FileDownloadStopped()

    Private StopRequested As Boolean

    'Downloads the file in one go; False when it failed
    Public Function DownloadFile(ByVal URL As String, ByVal Location As String) As Boolean
        Try
            Using Response As WebResponse = OpenUrl(URL), Source As Stream = Response.GetResponseStream(), Target As FileStream = File.Create(Location)
                Source.CopyTo(Target)
            End Using
            Return True
        Catch ex As Exception
            RaiseEvent FileDownloadFailed(ex)
            Return False
        End Try
    End Function

    'Downloads the file in blocks, reporting its size and the amount downloaded, until done or StopDownload is called;
    'a failure is reported and thrown on, so that the caller installs nothing more
    Public Sub DownloadFileWithProgress(ByVal URL As String, ByVal Location As String)
        StopRequested = False
        Try
            Using Response As WebResponse = OpenUrl(URL), Source As Stream = Response.GetResponseStream(), Target As FileStream = File.Create(Location)
                RaiseEvent FileDownloadSizeObtained(Response.ContentLength)
                Dim Buffer(8191) As Byte
                Dim Downloaded As Long = 0
                Dim Count As Integer = Source.Read(Buffer, 0, Buffer.Length)
                Do While Count > 0 And Not StopRequested
                    Target.Write(Buffer, 0, Count)
                    Downloaded = Downloaded + Count
                    RaiseEvent AmountDownloadedChanged(Downloaded)
                    Count = Source.Read(Buffer, 0, Buffer.Length)
                Loop
            End Using
            If StopRequested Then
                RaiseEvent FileDownloadStopped()
            Else
                RaiseEvent FileDownloadComplete()
            End If
        Catch ex As Exception
            RaiseEvent FileDownloadFailed(ex)
            Throw
        End Try
    End Sub

    Public Sub StopDownload()
        StopRequested = True
    End Sub

    Public Shared Function FormatFileSize(ByVal Size As Long) As String
        If Size < 1024 Then Return Size & " bytes"
        If Size < 1024 * 1024 Then Return (Size / 1024).ToString("0.00") & " KB"
        If Size < 1024 * 1024 * 1024 Then Return (Size / (1024 * 1024)).ToString("0.00") & " MB"
        Return (Size / (1024 * 1024 * 1024)).ToString("0.00") & " GB"
    End Function

    'The proxy address, port, user name and password come from the Proxy Settings window (My.Settings)
    Private Function OpenUrl(ByVal URL As String) As WebResponse
        Dim Request As WebRequest = WebRequest.Create(URL)
        If My.Settings.ProxyAddress <> "" Then
            Request.Proxy = New WebProxy(My.Settings.ProxyAddress, My.Settings.ProxyPort)
            If My.Settings.ProxyUserName <> "" Then Request.Proxy.Credentials = New NetworkCredential(My.Settings.ProxyUserName, My.Settings.ProxyPassword)
        End If
        Return Request.GetResponse()
    End Function
End Class
