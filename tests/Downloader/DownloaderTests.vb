' The downloader's entry point runs synchronously on the test thread through RunMain. A Windows
' Forms timer records and closes whatever windows Main shows, and it ticks only while Main pumps
' messages. So a Main that returns without showing a window yields an empty list. ServeOnce
' provides a one-shot local HTTP source for the download test. The launch test points a registry
' value at a shell script that records its arguments.
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports DSDownloader
Imports Microsoft.Win32

''' <summary>
''' Each mode of the downloader, run through its Main with the arguments a user would give.
''' </summary>
Public Class DownloaderTests

    Private Const DownloadAndInstall As String = "100"
    Private Const UsEnglish As String = "1033"

    ''' <summary>
    ''' Runs Main (the module is Friend, so through reflection). A timer closes every window Main
    ''' leaves open after closeAfterMs and returns, for each, its type's namespace, its caption and
    ''' its controls' texts, joined with "|".
    ''' </summary>
    Private Function RunMain(ByVal closeAfterMs As Integer, ByVal ParamArray args() As String) As List(Of String)
        Dim seen As New List(Of String)
        ' Main may change the thread's culture; it is restored afterwards so later tests are not
        ' affected. The saved CurrentCulture is also put back as CurrentUICulture.
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' Disposing the timer at the end of Using stops its ticks from reaching later tests.
        Using timer As New System.Windows.Forms.Timer With {.Interval = closeAfterMs}
            AddHandler timer.Tick, _
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        seen.Add(f.GetType().Namespace & "|" & f.Text & "|" & _
                                 String.Join("|", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                        f.Close()
                    Next
                End Sub
            timer.Start()
            ' Main receives the whole argument array as its single parameter, hence the
            ' one-element object array.
            GetType(ActionType).Assembly.GetType("DSProductDownloader.ProductDownloaderModule") _
                .GetMethod("Main").Invoke(Nothing, New Object() {args})
        End Using
        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture
        Return seen
    End Function

    ''' <summary>
    ''' Serves body once on a free port of 127.0.0.1 and returns the link to it.
    ''' </summary>
    Private Function ServeOnce(ByVal body() As Byte) As String
        ' Port 0 makes the system choose a free port. The probe listener is then stopped so that
        ' HttpListener can bind the same port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim link As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim listener As New HttpListener()
        ' HttpListener prefixes must end in "/"; the returned link adds "product.bin" below it,
        ' which the prefix still matches.
        listener.Prefixes.Add(link)
        listener.Start()
        listener.BeginGetContext( _
            Sub(ar)
                ' Exactly one request is answered; afterwards the listener is closed.
                Dim context As HttpListenerContext = listener.EndGetContext(ar)
                ' The length is set before writing, so the response carries the full size up
                ' front.
                context.Response.ContentLength64 = body.Length
                context.Response.OutputStream.Write(body, 0, body.Length)
                context.Response.Close()
                listener.Close()
            End Sub, Nothing)
        Return link & "product.bin"
    End Function

    <Fact>
    Public Sub NoArgumentsEndsAtOnce()
        ' With no arguments Main returns before any timer tick, so nothing is recorded.
        Assert.Empty(RunMain(500))
    End Sub

    <Theory>
    <InlineData("x")>
    <InlineData("1", "77")>
    Public Sub BadInputEndsSilently(ByVal ParamArray args() As String)
        Assert.Empty(RunMain(500, args))
    End Sub

    <Fact>
    Public Sub NumericFirstArgumentShowsTheAdvertiser()
        Dim name As String = GetProductLongName(ProductIdentifier.VoiceInstaller)
        Dim seen As List(Of String) = RunMain(500, CInt(ProductIdentifier.VoiceInstaller).ToString())
        ' The expected record holds the form's namespace, its caption and its controls' texts in
        ' Controls order: "OK", then the long name.
        Assert.Equal("DSDownloader|" & name & "|OK|" & name, Assert.Single(seen))
    End Sub

    <Fact>
    Public Sub LaunchPassesBothArgumentsJoined()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim script As String = Path.Combine(dir, "product.sh")
        ' The script writes each argument followed by "|", so arguments "a" and "b" give "a|b|".
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "printf '%s|' ""$@"" > """ & dir & "/args.txt""" & vbLf)
        ' chmod makes the script executable so it can be started as a process.
        Process.Start("chmod", "+x " & script).WaitForExit()
        Dim key As String = "HKEY_CURRENT_USER\Software\DSDownloader\" & ProductIdentifier.SpeechEditor.ToString()
        Registry.SetValue(key, "Path", script)
        Try
            RunMain(500, DownloadAndInstall, CInt(ProductIdentifier.SpeechEditor).ToString(), "a", "b", UsEnglish)
            Dim waited As Integer = 0
            ' The launched process runs on its own, so the test polls every 100 ms for up to 10
            ' seconds for its output.
            While Not File.Exists(Path.Combine(dir, "args.txt")) AndAlso waited < 10000
                Thread.Sleep(100) : waited += 100
            End While
            Assert.Equal("a|b|", File.ReadAllText(Path.Combine(dir, "args.txt")))
        Finally
            ' DeleteSubKeyTree removes the whole DSDownloader key, not just this product's subkey.
            Registry.CurrentUser.DeleteSubKeyTree("Software\DSDownloader")
        End Try
    End Sub

    <Fact>
    Public Sub DownloadWritesTheServedFile()
        ' A VB array bound is inclusive, so this is 300001 bytes; a fixed seed makes the content
        ' repeatable.
        Dim body(300000) As Byte
        Call New Random(2).NextBytes(body)
        Dim target As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' The 20 second timer leaves time for the download to finish before the windows are
        ' closed.
        RunMain(20000, DownloadAndInstall, "Product download", ServeOnce(body), target, "1", UsEnglish)
        Assert.Equal(body, File.ReadAllBytes(target))
        File.Delete(target)
    End Sub

    <Fact>
    Public Sub DownloadRefusedWhenDiskSpaceIsShort()
        Dim target As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' In the argument position where the download test passes "1", this test passes
        ' Integer.MaxValue. The refusal comes before any download, so port 9 is never contacted.
        Dim seen As List(Of String) = RunMain(500, DownloadAndInstall, "Product download", _
            "http://127.0.0.1:9/product.bin", target, Integer.MaxValue.ToString(), UsEnglish)
        Assert.StartsWith("System.Windows.Forms|Product download|", Assert.Single(seen))
        Assert.False(File.Exists(target))
    End Sub

End Class
