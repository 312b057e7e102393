' Tests WebFileDownloader against an HttpListener on a free loopback port. The constructor starts
' the serving thread. xUnit builds a fresh instance per test, so each test has its own listener,
' target temp file and downloader with no leftover handlers. Dispose closes the listener, which
' ends the serve loop, and deletes the target.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports DaltaZa

'WebFileDownloader against a server on 127.0.0.1 that answers 404 for /missing and sends Body for any other file.
Public Class WebFileDownloaderTests
    Implements IDisposable

    ''' <summary>
    ''' The 100000 bytes cycle through 0 to 250, so a chunk written at the wrong offset changes the
    ''' bytes that are compared.
    ''' </summary>
    ReadOnly Body As Byte() = Enumerable.Range(0, 100000).Select(Function(i) CByte(i Mod 251)).ToArray()
    ReadOnly Listener As New HttpListener
    ReadOnly Url As String
    ReadOnly Target As String = Path.GetTempFileName()
    ReadOnly Downloader As New WebFileDownloader

    Sub New()
        ' Port 0 makes the system pick a free port. The port is read and released, then
        ' HttpListener is bound to it.
        Dim FreePort As New TcpListener(IPAddress.Loopback, 0)
        FreePort.Start()
        Url = "http://127.0.0.1:" & CType(FreePort.LocalEndpoint, IPEndPoint).Port & "/"
        FreePort.Stop()
        Listener.Prefixes.Add(Url)
        Listener.Start()
        ' As a background thread, the server cannot keep the test process alive.
        Dim Server As New Thread(AddressOf Serve) With {.IsBackground = True}
        Server.Start()
    End Sub

    Sub Serve()
        Try
            Do
                ' GetContext blocks until a request arrives. It throws once Dispose closes the
                ' listener, and the outer Catch then ends the thread.
                Dim Context = Listener.GetContext()
                ' A client that disconnects mid-response, as the stop test does, only fails that
                ' one request, and the loop keeps serving.
                Try
                    If Context.Request.Url.AbsolutePath = "/missing" Then
                        Context.Response.StatusCode = 404
                    Else
                        ' The length is set before writing, so the client can learn the size up
                        ' front; the size event must equal Body.Length.
                        Context.Response.ContentLength64 = Body.Length
                        Context.Response.OutputStream.Write(Body, 0, Body.Length)
                    End If
                    Context.Response.Close()
                Catch ClientGone As Exception
                End Try
            Loop
        Catch ListenerClosed As Exception
        End Try
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Listener.Close()
        File.Delete(Target)
    End Sub

    <Fact>
    Sub DownloadFileWithProgressWritesTheFileAndReportsSizeProgressAndCompletion()
        Dim Size As Long, Amounts As New List(Of Long), Completed As Boolean
        AddHandler Downloader.FileDownloadSizeObtained, Sub(FileSize) Size = FileSize
        AddHandler Downloader.AmountDownloadedChanged, Sub(Amount) Amounts.Add(Amount)
        AddHandler Downloader.FileDownloadComplete, Sub() Completed = True

        Downloader.DownloadFileWithProgress(Url & "2016AddIns.dll", Target)

        Assert.Equal(Body, File.ReadAllBytes(Target))
        Assert.Equal(Body.Length, Size)
        ' More than one progress report is required, and the last one must equal the full 100000
        ' bytes.
        Assert.True(Amounts.Count > 1)
        Assert.Equal(Body.Length, Amounts.Last())
        Assert.True(Completed)
    End Sub

    <Fact>
    Sub StopDownloadDuringADownloadRaisesFileDownloadStopped()
        Dim Stopped, Completed As Boolean
        ' The download is stopped at its first progress report, so the target must end shorter
        ' than Body, with Stopped raised and Complete not raised.
        AddHandler Downloader.AmountDownloadedChanged, Sub(Amount) Downloader.StopDownload()
        AddHandler Downloader.FileDownloadStopped, Sub() Stopped = True
        AddHandler Downloader.FileDownloadComplete, Sub() Completed = True

        Downloader.DownloadFileWithProgress(Url & "2016AddIns.dll", Target)

        Assert.True(Stopped)
        Assert.False(Completed)
        Assert.True(New FileInfo(Target).Length < Body.Length)
    End Sub

    <Fact>
    Sub DownloadFileWithProgressReportsAndThrowsOn404SoTheUpdaterInstallsNothing()
        Dim Failure As Exception = Nothing
        AddHandler Downloader.FileDownloadFailed, Sub(ex) Failure = ex
        ' On a 404 the method both raises FileDownloadFailed, whose message names the status, and
        ' throws a WebException to its caller.
        Assert.Throws(Of WebException)(Sub() Downloader.DownloadFileWithProgress(Url & "missing", Target))
        Assert.Contains("404", Failure.Message)
    End Sub

    <Fact>
    Sub DownloadFileReturnsTrueWithTheFileAndFalseWithFileDownloadFailedOn404()
        Dim Failure As Exception = Nothing
        AddHandler Downloader.FileDownloadFailed, Sub(ex) Failure = ex

        ' DownloadFile reports the same outcomes as a Boolean instead of throwing, raising
        ' FileDownloadFailed only on the 404.
        Assert.True(Downloader.DownloadFile(Url & "WebUpdates2016.ini", Target))
        Assert.Equal(Body, File.ReadAllBytes(Target))
        Assert.Null(Failure)

        Assert.False(Downloader.DownloadFile(Url & "missing", Target))
        Assert.Contains("404", Failure.Message)
    End Sub

    <Fact>
    Sub FormatFileSizeGivesBytesKBAndMB()
        ' Invariant culture fixes "." as the decimal point: 1536 / 1024 = 1.5 gives "1.50 KB", and
        ' 2359296 / 1048576 = 2.25 gives "2.25 MB".
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Assert.Equal("512 bytes", WebFileDownloader.FormatFileSize(512))
        Assert.Equal("1.50 KB", WebFileDownloader.FormatFileSize(1536))
        Assert.Equal("2.25 MB", WebFileDownloader.FormatFileSize(2359296))
    End Sub
End Class
