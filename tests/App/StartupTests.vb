''' <summary>
''' The program started the way its users start it.
''' </summary>
Public Class StartupTests

    ''' <summary>
    ''' Main with no arguments (in a process of its own, so that no test-runner argument reaches
    ''' the app's command line) shows the main window with the editor, the file list, the menus and
    ''' the three sliders, unregistered: the Activate button is offered.
    ''' </summary>
    <Fact>
    Public Sub MainShowsTheMainWindowUnregistered()
        Dim probe As New ProcessStartInfo("mono", Path.Combine(Path.GetDirectoryName(GetType(StartupTests).Assembly.Location), "AppProbe.exe")) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim output As String
        Using process As Process = Process.Start(probe)
            output = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
        End Using
        For Each expected As String In {"visible=True", "editor=True", "list=True", "menus=5", "sliders=3", "activate=True"}
            Assert.Contains(expected, output)
        Next
    End Sub

    ''' <summary>
    ''' File > Launch's entry, in the app started from a copy of its own build folder, runs the
    ''' downloader built beside App.exe, which starts the product an installer registered (a script
    ''' of the test that leaves a file).
    ''' </summary>
    <Fact>
    Public Sub LaunchEntryRunsTheRegisteredProduct()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        File.WriteAllText(Path.Combine(dir, "product.sh"), "#!/bin/sh" & vbLf & "touch """ & dir & "/started""" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(dir, "product.sh")).WaitForExit()
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\DSDownloader\AudioConverter", "Path", Path.Combine(dir, "product.sh"))
        Dim tests As String = Path.GetDirectoryName(GetType(StartupTests).Assembly.Location)
        Dim build As String = Path.GetFullPath(Path.Combine(tests, "..", "..", "..", "..", "001_App", "src", "bin", "Release", "net48"))
        Dim copy As String = Directory.CreateDirectory(Path.Combine(dir, "app")).FullName
        For Each file As String In Directory.GetFiles(build).Concat({Path.Combine(tests, "AppProbe.exe")})
            IO.File.Copy(file, Path.Combine(copy, Path.GetFileName(file)))
        Next
        Try
            Dim probe As New ProcessStartInfo("mono", Path.Combine(copy, "AppProbe.exe")) With {.UseShellExecute = False, .RedirectStandardOutput = True}
            probe.EnvironmentVariables("PROBE_LAUNCH") = "1"
            Using process As Process = Process.Start(probe)
                process.StandardOutput.ReadToEnd()
                process.WaitForExit()
            End Using
            Dim deadline As Date = Date.Now.AddSeconds(20)
            Do Until File.Exists(Path.Combine(dir, "started")) OrElse Date.Now > deadline
                Threading.Thread.Sleep(100)
            Loop
            Assert.True(File.Exists(Path.Combine(dir, "started")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\DSDownloader")
        End Try
    End Sub

End Class
