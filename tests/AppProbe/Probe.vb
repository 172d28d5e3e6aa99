Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs StartupApp.SingleInstanceApplication.Main with no arguments, closes any other window that
''' start-up opens, and prints one line per part of the main window once it is visible.
''' </summary>
Module Probe

    Sub Main()
        Dim appMain As MethodInfo = GetType(MainForm).Assembly.GetType("StartupApp.SingleInstanceApplication").GetMethod("Main", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim appThread As New Thread(Sub() appMain.Invoke(Nothing, New Object() {New String() {}}))
        appThread.SetApartmentState(ApartmentState.STA)
        appThread.IsBackground = True
        appThread.Start()
        Dim deadline As Date = Date.Now.AddSeconds(90)
        Do While Date.Now < deadline
            Thread.Sleep(500)
            Dim form As MainForm = Nothing
            For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If TypeOf open Is MainForm Then
                    form = CType(open, MainForm)
                ElseIf open.IsHandleCreated Then
                    open.BeginInvoke(New MethodInvoker(AddressOf open.Close))
                End If
            Next
            If form IsNot Nothing AndAlso form.IsHandleCreated AndAlso CBool(form.Invoke(Function() form.Visible)) Then
                Thread.Sleep(2000)
                Console.WriteLine(CStr(form.Invoke(Function() Describe(form))))
                Environment.Exit(0)
            End If
        Loop
        Console.WriteLine("no main window")
        Environment.Exit(1)
    End Sub

    Private Function Describe(ByVal form As MainForm) As String
        Dim find As Func(Of String, Control) = Function(name) form.Controls.Find(name, True).FirstOrDefault()
        Dim lines As New List(Of String)
        lines.Add("visible=" & form.Visible)
        lines.Add("editor=" & (TypeOf find("txControlEditor") Is TXTextControl.TextControl AndAlso find("txControlEditor").Visible))
        lines.Add("list=" & (TypeOf find("lvwOpenedFileList") Is FlickerFreeListview))
        lines.Add("menus=" & CType(find("MnuMain"), MenuStrip).Items.Count)
        lines.Add("sliders=" & New String() {"TrackBarVolume", "TrackBarSpeed", "TrackBarPitch"}.Count(Function(n) TypeOf find(n) Is TrackBar AndAlso find(n).Visible))
        lines.Add("activate=" & CType(find("tstrpMain"), ToolStrip).Items("tstrpbActivate").Available)
        Return String.Join(Environment.NewLine, lines)
    End Function

End Module
