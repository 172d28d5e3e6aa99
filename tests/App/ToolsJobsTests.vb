Imports System.Net
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The Tools, Help, licence, tray, hotkey and crash-report jobs through MainForm's own handlers.
''' Modal dialogs are answered by a timer that ticks inside their message loop.
''' </summary>
Public Class ToolsJobsTests

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>
    ''' A main form with its settings file in a temporary folder and its voices listed. Shown forms
    ''' skip OnFormLoad, which would open the test runner's first argument as a document.
    ''' </summary>
    Private Shared Function NewForm(Optional ByVal show As Boolean = False) As MainForm
        Dim form As New MainForm()
        GetType(MainForm).GetField("_defaultXmlPath", Flags).SetValue(form, Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        GetType(Form).GetEvent("Load").RemoveEventHandler(form, [Delegate].CreateDelegate(GetType(EventHandler), form, "OnFormLoad"))
        [Call](form, "MenuVoicesSub")
        If show Then form.Show()
        Return form
    End Function

    Private Shared Function Member(ByVal target As Object, ByVal name As String) As Object
        Dim prop As PropertyInfo = target.GetType().GetProperty(name, Flags)
        If prop IsNot Nothing Then Return prop.GetValue(target)
        Return GetType(MainForm).GetField(name, Flags).GetValue(target)
    End Function

    Private Shared Function [Call](ByVal form As MainForm, ByVal name As String, ParamArray args() As Object) As Object
        Dim method As MethodInfo = GetType(MainForm).GetMethod(name, Flags)
        If args.Length = 0 AndAlso method.GetParameters().Length = 2 Then args = New Object() {Nothing, EventArgs.Empty}
        Return method.Invoke(form, args)
    End Function

    ''' <summary>
    ''' Runs the action while every dialog that opens is handed to answer once.
    ''' </summary>
    Private Shared Sub Answering(ByVal answer As Action(Of Form), ByVal action As Action)
        Dim seen As New HashSet(Of Form)
        Using timer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If Not TypeOf dialog Is MainForm AndAlso dialog.Visible AndAlso seen.Add(dialog) Then answer(dialog)
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
    End Sub

    ''' <summary>
    ''' Tools > Settings answered with the given choices and OK; returns once the chosen language
    ''' has been applied on the form's thread (its registration refresh sets the title again).
    ''' </summary>
    Private Shared Sub ChangeSettings(ByVal form As MainForm, ByVal choose As Action(Of SettingsDialog))
        form.Text = "before"
        Answering(Sub(dialog)
                      choose(CType(dialog, SettingsDialog))
                      Click(dialog, "btnOK")
                  End Sub, Sub() [Call](form, "OnSettingsMenuClick"))
        Assert.True(PumpUntil(Function() form.Text <> "before"))
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is T, {CType(c, T)}, {}).Concat(Find(Of T)(c)))
    End Function

    Private Shared Sub Click(ByVal dialog As Form, ByVal name As String)
        Find(Of Button)(dialog).First(Function(b) b.Name = name OrElse b.Text = name).PerformClick()
    End Sub

    ''' <summary>
    ''' Tools > Settings: the dialog's choice is saved with the settings and read back by a new form.
    ''' </summary>
    <Fact>
    Public Sub SettingsDialogChoiceIsSaved()
        Dim xmlPath As String
        Using form As MainForm = NewForm(True)
            xmlPath = CStr(GetType(MainForm).GetField("_defaultXmlPath", Flags).GetValue(form))
            ChangeSettings(form, Sub(dialog)
                                     Find(Of CheckBox)(dialog).First().Checked = False
                                     Find(Of ComboBox)(dialog).First().SelectedIndex = 1
                                 End Sub)
        End Using
        Using form As MainForm = NewForm()
            GetType(MainForm).GetField("_defaultXmlPath", Flags).SetValue(form, xmlPath)
            form.XmlRead()
            Assert.False(form.settings.highlightWord)
        End Using
    End Sub

    ''' <summary>
    ''' Tools > Reminders: a reminder is created with the task scheduler, listed, and removed again.
    ''' </summary>
    <Fact>
    Public Sub ReminderIsCreatedListedAndRemoved()
        Dim document As String = Path.GetTempFileName()
        Dim listed As Integer = -1
        Using form As MainForm = NewForm(True)
            Answering(Sub(dialog)
                          Find(Of TextBox)(dialog).First().Text = document
                          Click(dialog, "btnAdd")
                          Dim list As ListView = Find(Of ListView)(dialog).First()
                          listed = TaskSchedulerWrapper.TaskScheduler.GetSchedules().Where(Function(s) s.FileName = document).Count() + list.Items.Cast(Of ListViewItem)().Where(Function(i) i.SubItems(1).Text = document).Count()
                          list.Items.Cast(Of ListViewItem)().Last().Selected = True
                          Click(dialog, "btnRemove")
                          dialog.Close()
                      End Sub, Sub() [Call](form, "OnReminderClick"))
        End Using
        Assert.Equal(2, listed)
        Assert.DoesNotContain(TaskSchedulerWrapper.TaskScheduler.GetSchedules(), Function(s) s.FileName = document)
        Assert.DoesNotContain(ReminderSettings.ReadReminderFromXml().ReminderList.Cast(Of TaskSchedulerWrapper.Schedule)(), Function(s) s.FileName = document)
    End Sub

    ''' <summary>
    ''' A reminder launch hands its file to LoadReminder, which opens it.
    ''' </summary>
    <Fact>
    Public Sub ReminderLaunchLoadsItsFile()
        Dim document As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".txt")
        File.WriteAllText(document, "Time to read this.")
        Using form As MainForm = NewForm(True)
            [Call](form, "LoadReminder", document)
            Dim editor As Control = CType(Member(form, "txControlEditor"), Control)
            ' The entry is shown when the window is idle; Mono's DoEvents does not always say so.
            Assert.True(PumpUntil(Function()
                                      Application.RaiseIdle(EventArgs.Empty)
                                      Return editor.Text.Contains("Time to read this.")
                                  End Function))
        End Using
    End Sub

    ''' <summary>
    ''' Full screen hides the status bar; the mouse at the bottom shows it, the timers hide it again,
    ''' and a second click ends full screen with the bar shown.
    ''' </summary>
    <Fact>
    Public Sub FullScreenHidesAndShowsTheStatusBar()
        Using form As MainForm = NewForm(True)
            Dim bar As Control = CType(Member(form, "statsbarMain"), Control)
            CType(Member(form, "ProgressTimer"), System.Windows.Forms.Timer).Interval = 50
            CType(Member(form, "PlaybackTimer"), System.Windows.Forms.Timer).Interval = 50
            [Call](form, "OnFullScreenClick")
            Assert.False(bar.Visible)
            Assert.True(CType(Member(form, "mnuFullScreen"), ToolStripMenuItem).Checked)
            [Call](form, "OnEditorMouseMove", Nothing, New MouseEventArgs(MouseButtons.None, 0, 10, 900, 0))
            Assert.True(bar.Visible)
            Assert.True(PumpUntil(Function() Not bar.Visible))
            [Call](form, "OnFullScreenToolClick")
            Assert.True(bar.Visible)
            Assert.False(CType(Member(form, "tstrpbFullScreen"), ToolStripButton).Checked)
        End Using
    End Sub

    ''' <summary>
    ''' Help > Quick Start opens the help menu's quick-start window; its Settings button opens the
    ''' settings dialog.
    ''' </summary>
    <Fact>
    Public Sub QuickStartFromTheMenuLeadsToSettings()
        Dim opened As New List(Of String)
        Using form As MainForm = NewForm(True)
            Answering(Sub(dialog)
                          opened.Add(dialog.GetType().Name)
                          If TypeOf dialog Is SettingsDialog Then
                              dialog.Close()
                          Else
                              Find(Of Button)(dialog).First(Function(b) CInt(b.Tag) = 3).PerformClick()
                          End If
                      End Sub, Sub() [Call](form, "OnQuickStartClick"))
        End Using
        Assert.Equal({"Form", "SettingsDialog"}, opened)
    End Sub

    ''' <summary>
    ''' At start-up the delay timer opens Quick Start; unticking "Show at startup" turns it off.
    ''' </summary>
    <Fact>
    Public Sub QuickStartAtStartupFollowsTheSetting()
        Using form As MainForm = NewForm(True)
            form.settings.quickStart = True
            Answering(Sub(dialog)
                          Find(Of CheckBox)(dialog).First().Checked = False
                          dialog.Close()
                      End Sub, Sub()
                                   [Call](form, "StartQuickStartDelay", True)
                                   PumpUntil(Function() Not form.settings.quickStart, 10)
                               End Sub)
            Assert.False(form.settings.quickStart)
        End Using
    End Sub

    ''' <summary>
    ''' Check for Upgrade asks the update service at the address the setting gives; its default is
    ''' this machine (port 8080).
    ''' </summary>
    <Fact>
    Public Sub CheckForUpgradeAsksTheUpdateService()
        Dim asked As String = Nothing
        Using listener As New HttpListener(), form As MainForm = NewForm()
            listener.Prefixes.Add("http://127.0.0.1:8080/")
            listener.Start()
            listener.BeginGetContext(Sub(result)
                                         Dim context As HttpListenerContext = listener.EndGetContext(result)
                                         asked = context.Request.Url.PathAndQuery
                                         context.Response.Close()
                                     End Sub, Nothing)
            Answering(Sub(dialog) dialog.Close(), Sub() [Call](form, "OnCheckUpdatesClick"))
        End Using
        Assert.StartsWith("/update?version=", asked)
    End Sub

    ''' <summary>
    ''' About from the Help menu and from the tray menu shows the product.
    ''' </summary>
    <Fact>
    Public Sub AboutFromMenuAndTray()
        Dim boxes As Integer
        Using form As MainForm = NewForm()
            Answering(Sub(dialog)
                          boxes += 1
                          dialog.Close()
                      End Sub, Sub()
                                   [Call](form, "OnAboutMenuClick")
                                   [Call](form, "OnAboutTextSpeakerItemClick")
                               End Sub)
        End Using
        Assert.Equal(2, boxes)
    End Sub

    ''' <summary>
    ''' The toolbar Activate button reaches the licensor's serial-number dialog; the key is refused
    ''' and the copy stays unregistered with its licence items offered.
    ''' </summary>
    <Fact>
    Public Sub ActivateIsRefused()
        Dim dialogs As Integer
        Using form As MainForm = NewForm()
            Answering(Sub(dialog)
                          dialogs += 1
                          Dim key As TextBox = Find(Of TextBox)(dialog).FirstOrDefault()
                          If key IsNot Nothing Then
                              key.Text = "ABCD-1234"
                              Click(dialog, "OK")
                          Else
                              dialog.Close()
                          End If
                      End Sub, Sub() [Call](form, "OnCloseClick"))
            Assert.Equal(2, dialogs)
            Assert.False(form.textSpeakerLicensor.IsRegistered())
            Assert.True(CType(Member(form, "tstrpbActivate"), ToolStripItem).Available)
            Assert.Equal(0, CInt(CType(Member(form, "mnuEnterSerialNumber"), ToolStripItem).Tag))
        End Using
    End Sub

    ''' <summary>
    ''' The purchase reminder after a reading: Purchase goes to the serial-number dialog, which
    ''' refuses, and the licence gate still does not let the command through.
    ''' </summary>
    <Fact>
    Public Sub PurchaseReminderLetsNothingPass()
        Dim passed As Boolean = True
        Using form As MainForm = NewForm()
            Answering(Sub(dialog)
                          Dim purchase As Button = Find(Of Button)(dialog).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes)
                          If purchase IsNot Nothing Then
                              purchase.PerformClick()
                          Else
                              dialog.Close()
                          End If
                      End Sub, Sub() passed = CBool([Call](form, "CanUseFeature")))
            Assert.False(passed)
            Assert.False(form.textSpeakerLicensor.IsRegistered())
        End Using
    End Sub

    ''' <summary>
    ''' Hiding the Upgrade button hides Activate beside it; the registration refresh shows both.
    ''' </summary>
    <Fact>
    Public Sub UpgradeAndActivateStayInStep()
        Using form As MainForm = NewForm()
            Dim upgrade As ToolStripItem = CType(Member(form, "tstrpbUpgrade"), ToolStripItem)
            Dim activate As ToolStripItem = CType(Member(form, "tstrpbActivate"), ToolStripItem)
            upgrade.Visible = False
            Assert.False(activate.Available)
            [Call](form, "UpdateRegistrationUi")
            Assert.True(upgrade.Available AndAlso activate.Available)
        End Using
    End Sub

    ''' <summary>
    ''' With close-to-tray chosen in Tools > Settings, closing the shown window hides it in the
    ''' tray; the tray menu then offers Open, which brings it back, and so does a double-click on
    ''' the icon.
    ''' </summary>
    <Fact>
    Public Sub CloseToTrayChosenInSettingsAndTrayRestores()
        Using form As MainForm = NewForm(True)
            ChangeSettings(form, Sub(dialog) Find(Of CheckBox)(dialog).First(Function(c) c.Name = "chkCloseMinimize").Checked = True)
            Assert.True(form.settings.onCloseMinimize)
            For Each restore As Action In {Sub()
                                               [Call](form, "OnTrayIconClick", Nothing, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                                               Assert.True(CType(Member(form, "OpenToolStripMenuItem"), ToolStripItem).Enabled)
                                               CType(Member(form, "OpenToolStripMenuItem"), ToolStripItem).PerformClick()
                                           End Sub,
                                           Sub() [Call](form, "OnTrayIconDoubleClick", Nothing, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))}
                form.Close()
                PumpUntil(Function() False, 1)
                Assert.False(form.IsDisposed OrElse form.Visible)
                Assert.True(CType(Member(form, "NotifyIconMain"), NotifyIcon).Visible)
                restore()
                Assert.True(form.Visible)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Tray > Open and a click on the balloon bring a window hidden in the tray back.
    ''' </summary>
    <Fact>
    Public Sub TrayOpenAndBalloonRestore()
        For Each handler As String In {"OnRestoreFromTray", "OnBringToFrontClick"}
            Using form As MainForm = NewForm()
                form.WindowState = FormWindowState.Minimized
                form.Visible = False
                [Call](form, handler)
                Assert.True(form.Visible)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Tray > Exit ends the application even where closing hides in the tray, saving the settings.
    ''' </summary>
    <Fact>
    Public Sub TrayExitSavesAndCloses()
        Using form As MainForm = NewForm(True)
            form.settings.onCloseMinimize = True
            [Call](form, "OnTrayExitClick")
            Assert.True(form.IsDisposed OrElse Not form.Visible)
            Assert.True(File.Exists(CStr(GetType(MainForm).GetField("_defaultXmlPath", Flags).GetValue(form))))
        End Using
    End Sub

    ''' <summary>
    ''' The configured speak hotkey, applied by Tools > Settings, reaches the speak job through the
    ''' keyboard hook: an unregistered copy is asked to purchase first.
    ''' </summary>
    <Fact>
    Public Sub HotkeyReachesItsJob()
        Dim reminders As Integer
        Using form As MainForm = NewForm(True)
            form.settings.donotShowDlgHotKey = Keys.F9
            form.settings.donotShowDlgHotModifier = 0
            form.settings.disableHotKeys = False
            CType(Member(form, "txControlEditor"), Control).Text = "Read me aloud."
            GetType(KeyboardHook).GetEvent("KeyPressed").AddEventHandler(form.hook, [Delegate].CreateDelegate(GetType(EventHandler(Of KeyPressedEventArgs)), form, "hook_KeyPressed"))
            ChangeSettings(form, Sub(dialog)
                                 End Sub)
            Answering(Sub(dialog)
                          reminders += 1
                          dialog.Close()
                      End Sub, Sub() Assert.True(CType(form.hook, IMessageFilter).PreFilterMessage(Message.Create(IntPtr.Zero, &H100, New IntPtr(Keys.F9), IntPtr.Zero))))
        End Using
        Assert.Equal(1, reminders)
    End Sub

    ''' <summary>
    ''' An unhandled exception opens the bug reporter; Send writes the report file.
    ''' </summary>
    <Fact>
    Public Sub CrashOpensTheBugReporterWhichWritesItsReport()
        Dim queue As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ErrorReporter", "Queue")
        Dim before As Integer = If(Directory.Exists(queue), Directory.GetFiles(queue).Length, 0)
        Dim form As MainForm = NewForm()
        Dim crash As New Thread(Sub() Answering(Sub(dialog) Click(dialog, "Send"), Sub() form.OnThreadException(Nothing, New ThreadExceptionEventArgs(New InvalidOperationException("crash test")))))
        crash.Start()
        Assert.True(crash.Join(20000))
        ' The shutdown that follows the report posts a quit message to this thread: a throwaway
        ' modal loop takes it, so that later dialogs on this thread run.
        Using drain As New Form()
            Answering(Sub(dialog) dialog.Close(), Sub() drain.ShowDialog())
        End Using
        Dim report As String = Directory.GetFiles(queue).OrderBy(Function(f) File.GetLastWriteTime(f)).Last()
        Assert.Equal(before + 1, Directory.GetFiles(queue).Length)
        Assert.Contains("crash test", File.ReadAllText(report))
    End Sub

End Class
