' Sets up a single-instance Windows Forms application and sends later launches to the running
' instance. Main sets the text rendering default, calls StartupInitializer.Initialize, and then
' passes the arguments to AppHost.Application.Run. When the app is launched again,
' StartupNextInstance shows and restores the main form. It then calls the session's
' OpenFileCallback on the form's thread, choosing the path and two flags from how many arguments
' were given. Constructing AppComputer also calls StartupInitializer.Initialize.
Imports System.Resources


Namespace StartupApp
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    <System.CodeDom.Compiler.GeneratedCode("MyTemplate", "10.0.0.0")>
    Friend Class SingleInstanceApplication
        Inherits Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase

        <System.Diagnostics.DebuggerStepThrough()>
        Public Sub New()
            MyBase.New(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)

            ' With single-instance mode, a second launch raises StartupNextInstance in the running
            ' process, passing its command line, instead of starting a new copy.
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <System.Diagnostics.DebuggerStepThrough()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.MainForm
        End Sub


#Region "Application Events"

        'SHUTDOWN REQUESTED EVENT
        Public Delegate Sub ShutdownRequestedHandler()
        Public Event ShutdownRequested As ShutdownRequestedHandler


        'MAIN
        <System.STAThread()>
        <System.Diagnostics.DebuggerHidden()>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared Sub Main(ByVal args() As String)
            Try
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase.UseCompatibleTextRendering)
                StartupInitializer.Initialize()

            Finally
            End Try
            AppHost.Application.Run(args)
        End Sub

        'STARTUP
        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            Try
                Dim CommandLineArg As String = ""

                ' Only the first argument is kept here. With no arguments, neither open branch
                ' below runs.
                If e.CommandLine.Count > 0 Then
                    CommandLineArg = e.CommandLine(0)
                End If

                e.BringToForeground = True

                If IsNothing(Me.MainForm) Then
                    Exit Sub
                End If
                Me.MainForm.Visible = True

                ' The window is restored for every launch except a two-argument reminder launch. A
                ' failure while restoring is swallowed so the file can still be opened.
                If e.CommandLine.Count <> 2 OrElse Not CommandLineArg.Equals(TaskSchedulerWrapper.TaskScheduler.ReminderCommandLine, StringComparison.InvariantCulture) Then
                    Try
                        If Not IsNothing(AppState.SpeechSession.prevFormState) Then
                            Me.MainForm.WindowState = AppState.SpeechSession.prevFormState
                        Else
                            Me.MainForm.WindowState = FormWindowState.Maximized
                        End If
                        ' TopMost is set only briefly to bring the window above others; the
                        ' Finally block clears it again.
                        Me.MainForm.TopMost = True
                    Catch ex As Exception

                    End Try
                End If

                ' Load File
                If e.CommandLine.Count = 2 Then
                    ' With arguments {ReminderCommandLine, "a.doc"}, "a.doc" opens with flags
                    ' False, True. With {"a.doc", "b.doc"}, "a.doc" opens with False, False. With
                    ' just {"a.doc"}, it opens with True, False.
                    If CommandLineArg.Equals(TaskSchedulerWrapper.TaskScheduler.ReminderCommandLine, StringComparison.InvariantCulture) Then
                        Me.MainForm.Invoke(AppState.SpeechSession.OpenFileCallback, e.CommandLine(1), False, True)
                    Else
                        Me.MainForm.Invoke(AppState.SpeechSession.OpenFileCallback, CommandLineArg, False, False)
                    End If
                ElseIf e.CommandLine.Count = 1 Then
                    Me.MainForm.Invoke(AppState.SpeechSession.OpenFileCallback, CommandLineArg, True, False)
                End If

            Catch ex As Exception
                ' On any failure, the form is forced visible and maximized.
                e.BringToForeground = True
                Me.MainForm.Visible = True
                Me.MainForm.WindowState = FormWindowState.Maximized
            Finally
                ' Finally also runs after the early Exit Sub, so MainForm may be Nothing here.
                If Not IsNothing(Me.MainForm) Then
                    Me.MainForm.TopMost = False
                End If
            End Try
        End Sub
#End Region

    End Class

End Namespace

Namespace ComputerServices
    <System.CodeDom.Compiler.GeneratedCode("MyTemplate", "10.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Friend Class AppComputer : Inherits Microsoft.VisualBasic.Devices.Computer

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
        <System.Diagnostics.DebuggerHidden()>
        Public Sub New()
            ' Initialization is triggered here as well as from Main.
            StartupInitializer.Initialize()
        End Sub

    End Class

End Namespace
