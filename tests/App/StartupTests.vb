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

End Class
