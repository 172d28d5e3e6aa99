Imports System.IO
Imports System.Xml

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Start-up"

    ''' <summary>
    ''' The one docking manager of the form.
    ''' </summary>
    Private dockManager As Crownwood.Magic.Docking.DockingManager
    ''' <summary>
    ''' The reminders read from the Reminder element of the settings file; handed to the
    ''' ReminderSettings dialog.
    ''' </summary>
    Private ReminderOptions As Object
    ''' <summary>
    ''' Shows the purchase reminder once, after a reading of an unregistered copy has ended.
    ''' </summary>
    Private UnactivatedTimer As Timer
    ''' <summary>
    ''' Refreshes the position of the voice sample being played.
    ''' </summary>
    Private VoiceTestTimer As Timer
    ''' <summary>
    ''' The product details the about box shows, filled when the help menu is enabled.
    ''' </summary>
    Private _productInfo As DSHelpMenu.ProductInfo
    ''' <summary>
    ''' Window state to return to when full screen ends.
    ''' </summary>
    Private _stateBeforeFullScreen As FormWindowState
    ''' <summary>
    ''' Set when the application really ends, so closing the window does not hide it in the tray.
    ''' </summary>
    Private _exitRequested As Boolean

    ''' <summary>
    ''' Builds the window, then runs the start-up in the order the code needs: the licence check,
    ''' help menu, error reporter and speech engine first, then the settings file, the docked file
    ''' list and the hotkeys. Load and Shown then run OnFormLoad and OnMainFormShown.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        _appDataFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.ProductName)
        _defaultXmlPath = Path.Combine(_appDataFolder, "Settings.xml")
        docPath = Application.StartupPath & Path.DirectorySeparatorChar
        _trayMenuIdle = True
        _filePaths = New List(Of String)
        _fileIndexMap = New Hashtable
        _ignoredErrorCodes = New List(Of String)
        _ignoredErrorNames = New List(Of String)
        _fileDeleteLock = New Object
        _toolTip = New ToolTip(_components)
        _listPanel = New Panel
        _iconImageList = New ImageList
        lvwOpenedFileList.SmallImageList = _iconImageList
        dockManager = New Crownwood.Magic.Docking.DockingManager(Me)
        hook = New KeyboardHook()
        UnactivatedTimer = New Timer(_components) With {.Interval = 1000}
        VoiceTestTimer = New Timer(_components) With {.Interval = 1000}
        AddHandler UnactivatedTimer.Tick, AddressOf OnUnactivatedTimerTick
        AddHandler VoiceTestTimer.Tick, AddressOf RefreshMediaPosition
        If NotifyIconMain.Icon Is Nothing Then NotifyIconMain.Icon = Icon

        InitializeSpeech()
        XmlRead()
        FillMissingSettings()
        DockEditorPanel()
        ' Without a settings file OnFormLoad lists no voices (it does when LoadHotKeys finds one).
        If File.Exists(_defaultXmlPath) Then RegisterConfiguredHotKeys() Else MenuVoicesSub()
        languageSelected = System.Threading.Thread.CurrentThread.CurrentUICulture.Name
        If Not String.IsNullOrEmpty(settings.uiLanguage) Then ApplyLanguage(settings.uiLanguage)

        AddHandler Load, AddressOf OnFormLoad
        AddHandler Shown, AddressOf OnMainFormShown
        AddHandler Shown, AddressOf OnReminderLaunchShown
        AddHandler Application.ThreadException, AddressOf OnThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
    End Sub

    ''' <summary>
    ''' A first launch by a scheduled reminder (the reminder switch and a file) loads that file.
    ''' </summary>
    Private Sub OnReminderLaunchShown(ByVal sender As Object, ByVal e As EventArgs)
        Dim args() As String = Environment.GetCommandLineArgs()
        If args.Length = 3 AndAlso args(1).Equals(TaskSchedulerWrapper.TaskScheduler.ReminderCommandLine, StringComparison.InvariantCulture) Then
            LoadReminder(args(2))
        End If
    End Sub

    ''' <summary>
    ''' Creates the licence-aware error reporter the form uses for caught errors, with the same
    ''' product details as the crash handlers.
    ''' </summary>
    Private Sub LoadErrorReporter()
        TSBugReporter = New ErrorReporter.BugReporter(ResourceStrings.StringLookup.GetString(23294))
        TSBugReporter.ProductId = "32"
        TSBugReporter.ProductName = ResourceStrings.StringLookup.GetString(23302)
        TSBugReporter.ProductVersion = CStr(3.32)
        TSBugReporter.ProductIcon = Icon
    End Sub

    ''' <summary>
    ''' Hands the product details and the licence state to the help menu.
    ''' </summary>
    Private Sub EnableHelpMenu()
        _productInfo = BuildProductInfo()
        DSHelpMenu.HelpMenuHelper.UpdateLocale()
        DSHelpMenu.HelpMenuHelper.UpdateRegistrationStatus(New DSHelpMenu.LicenserInfo() With {
            .IsLicenseActivated = textSpeakerLicensor.IsRegistered(),
            .UserName = textSpeakerLicensor.UserName()})
    End Sub

    ''' <summary>
    ''' Shows the registered or the unregistered state (title, upgrade and activate buttons, serial
    ''' number item).
    ''' </summary>
    Private Sub SwitchPanelControl(ByVal isRegistered As Boolean)
        UpdateRegistrationUi()
    End Sub

#End Region

#Region "Settings and reminders"

    ''' <summary>
    ''' Writes the settings file XmlRead reads: the settings object, the general options, the
    ''' window state, the dialogs' last paths, the recent files and the open files, each Base64.
    ''' </summary>
    Private Sub WriteSettingsToXmlFile()
        Try
            Directory.CreateDirectory(_appDataFolder)
            Dim openFiles As New List(Of String)
            For Each item As ListViewItem In lvwOpenedFileList.Items
                Dim store As DataStore = CType(item.Tag, DataStore)
                If File.Exists(store.SourceFile) AndAlso Not store.SourceFile.StartsWith(_appDataFolder) Then openFiles.Add(store.SourceFile)
            Next
            Dim recentFiles As New List(Of String)
            For Each item As ToolStripItem In mnuRecentFiles.DropDownItems
                recentFiles.Add(item.Text)
            Next
            Using xtw As New XmlTextWriter(_defaultXmlPath, Nothing)
                Dim writeElement = Sub(name As String, value As Object)
                                       Dim text As String = SerializeToBase64(value)
                                       If text IsNot Nothing Then xtw.WriteElementString(name, text)
                                   End Sub
                xtw.WriteStartDocument()
                xtw.WriteStartElement("MainForm_ConfigSetting")
                writeElement("SettingsDialog", settings)
                writeElement("voiceSettings", GetGeneralSettings())
                writeElement("appState", settings.appState)
                writeElement("serializedPaths", New List(Of String) From {ofdFiles.FileName, OpenFileDialog1.FileName})
                writeElement("recentDocumentList", recentFiles)
                writeElement("ListOfFiles", openFiles)
                xtw.WriteEndElement()
                xtw.WriteEndDocument()
            End Using
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Settings: the settings dialog; on OK the chosen language is applied, the hotkeys
    ''' are registered again and the settings are saved. While a job runs the user may stop it,
    ''' and the dialog opens once it has stopped.
    ''' </summary>
    Private Sub ChangeApplicationSettings(ByVal settingsKind As Integer)
        Try
            If start Then
                RestoreMinimizedWindow()
                If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    _settingsChangeKind = settingsKind
                    callDialogAfterStop = ResourceStrings.StringLookup.GetString(26192)
                    StopConversion(False)
                End If
                Return
            End If
            tmrWaitSpell.Enabled = False
            Dim dialog As New SettingsDialog
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                ApplyLanguageAsync(dialog.LanguageSelected)
                hook.UnregisterHotKey()
                RegisterConfiguredHotKeys()
                SaveApplicationState()
            End If
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' A file path comes from a scheduled reminder: the file is loaded. Any other value is the
    ''' Reminder element of the settings file, the Base64 of the reminders.
    ''' </summary>
    Private Sub LoadReminder(ByVal reminderValue As String)
        If File.Exists(reminderValue) Then
            IsFileSource = True
            StartFileLoad(reminderValue)
        Else
            ReminderOptions = DeserializeReminderFromString(reminderValue)
        End If
    End Sub

    ''' <summary>
    ''' Re-runs the open that was put off while the proof reader spoke (_pendingFilePath).
    ''' </summary>
    Private Sub RunQueuedAction()
        If Not String.IsNullOrEmpty(_pendingFilePath) Then ActivateAndOpen(Nothing, False, False)
    End Sub

    ''' <summary>
    ''' Applies the default font and colour of the settings to the editor.
    ''' </summary>
    Private Sub LoadDefault()
        txControlEditor.Font = New Font(settings.font, settings.size, FontStyle.Regular)
        txControlEditor.ForeColor = Color.Black
    End Sub

#End Region

#Region "Menus"

    ''' <summary>
    ''' Refreshes the enabled state of the edit, file and list items.
    ''' </summary>
    Private Sub EnableDisableItems()
        UpdateClipboardMenus()
        RefreshFileState()
        UpdateMenuState()
    End Sub

    ''' <summary>
    ''' False while files are still being added or an MP3 file is still being encoded.
    ''' </summary>
    Private Function FinishedApplicationManagementTasks() As Boolean
        Return Not (_fileAddWorker IsNot Nothing AndAlso _fileAddWorker.IsAlive) AndAlso _mp3Converter Is Nothing
    End Function

#End Region

#Region "Full screen"

    ''' <summary>
    ''' Full screen: no border, maximized, and the status bar shows only while the mouse is at the
    ''' bottom of the editor. A second call returns to the window as it was.
    ''' </summary>
    Private Sub ToggleFullScreen()
        If Not _isFullScreen Then
            _stateBeforeFullScreen = WindowState
            _isFullScreen = True
            WindowState = FormWindowState.Normal
            HideStatusBar()
            WindowState = FormWindowState.Maximized
            SetStatusBarHoverEvents(True)
        Else
            _isFullScreen = False
            SetStatusBarHoverEvents(False)
            PlaybackTimer.Stop()
            ShowStatusBar()
            StopIdleTimer()
            WindowState = _stateBeforeFullScreen
        End If
        mnuFullScreen.Checked = _isFullScreen
        tstrpbFullScreen.Checked = _isFullScreen
    End Sub

    ''' <summary>
    ''' The status bar's countdown: after three seconds PlaybackTimer takes over and hides the bar
    ''' once the mouse has left it.
    ''' </summary>
    Private Sub OnStatusBarCountdownTick(ByVal sender As Object, ByVal e As EventArgs) Handles ProgressTimer.Tick
        _idleTicks += 1
        If _idleTicks >= 3 Then StartIdleTimer()
    End Sub

#End Region

#Region "Help and licence"

    Private Sub ShowTutorial()
        DSHelpMenu.HelpMenuHelper.OpenOnlineResourcesPage()
    End Sub

    ''' <summary>
    ''' Hands the address to the system's web browser; a missing browser is ignored.
    ''' </summary>
    Private Sub OpenLink(ByVal link As String)
        Try
            Process.Start(link)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the product, its version and, when registered, the licensee.
    ''' </summary>
    Private Sub aboutTextSpeaker()
        If _productInfo Is Nothing Then _productInfo = BuildProductInfo()
        Dim aboutText As String = _productInfo.LongName & " " & _productInfo.Version.ToString("0.00")
        If _productInfo.IsRegistered Then aboutText &= vbCrLf & _productInfo.UserName & vbCrLf & _productInfo.SerialNumber
        MessageBox.Show(Me, aboutText, _productInfo.ShortName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub ShowPurchaseNowForm()
        ShowPurchaseReminder(Me)
    End Sub

    ''' <summary>
    ''' The purchase reminder after a reading of an unregistered copy, once.
    ''' </summary>
    Private Sub OnUnactivatedTimerTick(ByVal sender As Object, ByVal e As EventArgs)
        UnactivatedTimer.Enabled = False
        ShowPurchaseIfUnregistered()
    End Sub

    ''' <summary>
    ''' Keeps the activate button shown exactly while the upgrade button is, as UpdateRegistrationUi
    ''' sets them.
    ''' </summary>
    Private Sub OnUpgradeVisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbUpgrade.VisibleChanged
        tstrpbActivate.Visible = tstrpbUpgrade.Available
    End Sub

#End Region

#Region "Tray, hotkeys and exit"

    ''' <summary>
    ''' Closing the window hides it in the tray when the settings say so; otherwise the window
    ''' state and settings are saved as the application ends.
    ''' </summary>
    Private Sub OnMainFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing AndAlso Not _exitRequested AndAlso settings IsNot Nothing AndAlso settings.onCloseMinimize Then
            e.Cancel = True
            AppState.SpeechSession.LastWindowState = WindowState
            ' Hidden first, and raised and lowered while hidden: under Mono a hidden window reports
            ' the state it had when shown until its window state changes, then the one set last.
            Visible = False
            TopMost = True
            TopMost = False
            WindowState = FormWindowState.Minimized
            NotifyIconMain.Visible = True
            Return
        End If
        SaveApplicationState()
        NotifyIconMain.Visible = False
    End Sub

    ''' <summary>
    ''' The configured hotkeys: speak, pause or resume, and stop.
    ''' </summary>
    Private Sub hook_KeyPressed(ByVal sender As Object, ByVal e As KeyPressedEventArgs)
        If Not _isLoaded Then Return
        If e.Modifier = donotShowDlgHotModifier AndAlso e.Key = donotShowDlgHotKey Then
            BeginSpeaking()
        ElseIf e.Modifier = pauseHotModifier AndAlso e.Key = pauseHotKey Then
            If start Then TogglePause()
        ElseIf e.Modifier = stopHotModifier AndAlso e.Key = stopHotKey Then
            If start Then StopConversion(True)
        End If
    End Sub

    ''' <summary>
    ''' Shows text on the tray icon, as a balloon when showBalloon is set.
    ''' </summary>
    Private Sub SetToolTipToNotification(ByVal message As String, ByVal showBalloon As Boolean, ByVal isError As Boolean)
        NotifyIconMain.Text = Strings.Left(message, 63)
        If showBalloon Then
            NotifyIconMain.Visible = True
            NotifyIconMain.ShowBalloonTip(5000, Me.Text, message, If(isError, ToolTipIcon.Error, ToolTipIcon.Info))
        End If
    End Sub

    ''' <summary>
    ''' Ends the application (restart is True after a licence deactivation); saveState False ends
    ''' it without saving the settings.
    ''' </summary>
    Private Sub ExitCode(ByVal restart As Boolean, ByVal saveState As Boolean)
        _exitRequested = True
        If Not saveState Then _isExiting2 = True
        If restart Then
            Application.Restart()
        Else
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Ends the application at once, after a crash report or when the session ends.
    ''' </summary>
    Private Sub ShutdownApplication()
        _exitRequested = True
        Application.Exit()
    End Sub

#End Region

#Region "Messages and error reporting"

    ''' <summary>
    ''' A message box the form holds as messageBoxDlg, so that the end of a run closes it. Returns
    ''' the answer as a DialogResult value.
    ''' </summary>
    Private Function ShowMessageBox(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As Integer
        If InvokeRequired Then
            Return CInt(Invoke(New Func(Of String, String, MessageBoxButtons, MessageBoxIcon, MessageBoxDefaultButton, Integer)(AddressOf ShowMessageBox), text, caption, buttons, icon, defaultButton))
        End If
        Dim dialog As New CustomMessageBox(text, caption, buttons, icon, defaultButton)
        messageBoxDlg = dialog
        Try
            Return dialog.ShowDialog(Me)
        Finally
            If messageBoxDlg Is dialog Then messageBoxDlg = Nothing
            dialog.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reports a caught error through the bug reporter, with the place it happened.
    ''' </summary>
    Private Sub ShowErrorReporter(ByVal ex As Exception, ByVal context As String)
        If InvokeRequired Then
            Invoke(New Action(Of Exception, String)(AddressOf ShowErrorReporter), ex, context)
            Return
        End If
        Try
            If TSBugReporter Is Nothing Then LoadErrorReporter()
            TSBugReporter.AcceptException(context, ex, textSpeakerLicensor IsNot Nothing AndAlso textSpeakerLicensor.IsRegistered())
            TSBugReporter.ShowDialog()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Appends a dated line to the log file in the application data folder.
    ''' </summary>
    Private Sub WriteLog(ByVal message As String)
        Try
            Directory.CreateDirectory(_appDataFolder)
            File.AppendAllText(Path.Combine(_appDataFolder, "Error.log"), DateTime.Now.ToString("u") & " " & message & Environment.NewLine)
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
