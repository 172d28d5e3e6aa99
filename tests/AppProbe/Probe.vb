' A background STA thread runs the application's start-up while this thread polls the open forms
' every half second for up to 90 seconds. It touches the forms only through Invoke or BeginInvoke,
' so the work runs on the thread that owns them. The exit code carries the result: 0 once the
' wanted state is seen, 1 when the deadline passes.
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs StartupApp.SingleInstanceApplication.Main with the probe's arguments, closes any other
''' window that start-up opens, and prints one line per part of the main window once it is visible;
''' given a file, prints the editor's text once the main window lists the file instead. With
''' PROBE_LAUNCH set, clicks the first entry of File > Launch before printing.
''' </summary>
Module Probe

    Sub Main(ByVal args() As String)
        ' Main is static and non-public, so reflection needs both binding flags to find it.
        Dim appMain As MethodInfo = GetType(MainForm).Assembly.GetType("StartupApp.SingleInstanceApplication").GetMethod("Main", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim appThread As New Thread(Sub() appMain.Invoke(Nothing, New Object() {args}))
        ' Windows Forms needs a single-threaded apartment on the thread that runs its message
        ' loop.
        appThread.SetApartmentState(ApartmentState.STA)
        appThread.IsBackground = True
        appThread.Start()
        Dim deadline As Date = Date.Now.AddSeconds(90)
        Do While Date.Now < deadline
            Thread.Sleep(500)
            Dim form As MainForm = Nothing
            ' The list is a snapshot, because closing forms changes OpenForms while it is being
            ' walked.
            For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If TypeOf open Is MainForm Then
                    form = CType(open, MainForm)
                ElseIf Not TypeOf open Is FileAddDialog AndAlso open.IsHandleCreated Then
                    ' BeginInvoke queues Close on the owning thread without waiting, so a form
                    ' showing a modal loop cannot stall the poll.
                    open.BeginInvoke(New MethodInvoker(AddressOf open.Close))
                End If
            Next
            If args.Length = 1 AndAlso form IsNot Nothing AndAlso form.IsHandleCreated Then
                ' This yields "" until the form is visible and the list holds an item keyed by the
                ' file path; Single throws unless exactly one such ListView exists.
                Dim text As String = CStr(form.Invoke(Function() If(form.Visible AndAlso form.Controls.Find("lvwOpenedFileList", True).OfType(Of ListView)().Single().Items.ContainsKey(args(0)), form.Controls.Find("txControlEditor", True)(0).Text, "")))
                If text.Contains(IO.File.ReadAllText(args(0))) Then
                    Console.WriteLine("opened=" & text)
                    Environment.Exit(0)
                End If
            ElseIf form IsNot Nothing AndAlso form.IsHandleCreated AndAlso CBool(form.Invoke(Function() form.Visible)) Then
                ' The pause lets start-up finish before the form is read.
                Thread.Sleep(2000)
                ' This takes the first top-level menu and its item captioned "Launch", then clicks
                ' that item's first entry; First throws if no item is captioned "Launch".
                If Environment.GetEnvironmentVariable("PROBE_LAUNCH") IsNot Nothing Then form.Invoke(Sub() CType(form.Controls.Find("MnuMain", True)(0), MenuStrip).Items.OfType(Of ToolStripMenuItem)().First().DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text = "Launch").DropDownItems(0).PerformClick())
                Console.WriteLine(CStr(form.Invoke(Function() Describe(form))))
                Environment.Exit(0)
            End If
        Loop
        Console.WriteLine(If(args.Length = 1, "not opened", "no main window"))
        Environment.Exit(1)
    End Sub

    Private Function Describe(ByVal form As MainForm) As String
        ' When no control has the name, find yields Nothing. The TypeOf checks then print False,
        ' but the CType lines for the menu and tool strip throw.
        Dim find As Func(Of String, Control) = Function(name) form.Controls.Find(name, True).FirstOrDefault()
        Dim lines As New List(Of String)
        lines.Add("visible=" & form.Visible)
        lines.Add("editor=" & (TypeOf find("txControlEditor") Is TXTextControl.TextControl AndAlso find("txControlEditor").Visible))
        lines.Add("list=" & (TypeOf find("lvwOpenedFileList") Is FlickerFreeListview))
        lines.Add("menus=" & CType(find("MnuMain"), MenuStrip).Items.Count)
        lines.Add("sliders=" & New String() {"TrackBarVolume", "TrackBarSpeed", "TrackBarPitch"}.Count(Function(n) TypeOf find(n) Is TrackBar AndAlso find(n).Visible))
        ' Available reports whether the item is meant to show, even while its parent is hidden,
        ' unlike Visible.
        lines.Add("activate=" & CType(find("tstrpMain"), ToolStrip).Items("tstrpbActivate").Available)
        Return String.Join(Environment.NewLine, lines)
    End Function

End Module
