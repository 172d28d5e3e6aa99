Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Threading

Partial Public Class MainForm
    Inherits Form

#Region "Public Variable"
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' True while the mouse is over the status bar. The enter and leave handlers below set and clear it, and
    ''' OnStatusBarHideTimerTick reads it to decide when to hide the status bar.
    ''' </summary>
    Private _mouseOverStatusBar As Boolean
#End Region

#Region "Public Variables"
    Public Const WM_GRAPHNOTIFY As Integer = 1037
#End Region

    ''' <summary>
    ''' Set when window message 17 arrives, right before ShutdownApplication is called.
    ''' </summary>
    Private _sessionEnding As Boolean
    ''' <summary>
    ''' Names of voices that are not installed. OpenVoiceDownloaderDialog reads Count without a null
    ''' check, so this must be non-null before that dialog is opened.
    ''' </summary>
    Private _missingVoiceNames As List(Of String)

#Region "Delegates"
    Private Delegate Sub EditorRefresher()
    Private Delegate Sub MessageAction(ByVal message As String)
    Private Delegate Sub PathSelectAction(ByVal path As String, ByVal isSelect As Boolean)
    Private Delegate Function FileFilterPredicate(ByVal filename As String) As Boolean
    Private Delegate Sub DialogOpacitySetter(ByVal Opacity As Double)
    Private Delegate Sub OpenDocumentHandler(ByVal value As Boolean, ByVal str As String)
    Private Delegate Function FileCheckPredicate(ByVal filename As String) As Boolean
    Private Delegate Sub ChangeVoiceDelegate()
    Private Delegate Sub ObjectCallback(ByVal obj As Object)
    Private Delegate Sub ScriptCallback(ByVal functionStr As String, ByVal text As String, ByVal iD As Int32)
    Private Delegate Function EncodedFileWriter(ByVal filename As String, ByVal format As String, ByVal data As Byte()) As Boolean
#End Region

    ''' <summary>
    ''' Per-file record stored in each list-view item's Tag. Because it is a Structure, CType out of
    ''' the Tag gives a copy, and changing that copy does not update the item.
    ''' </summary>
    Public Structure DataStore
        Public SourceFile As String
        Public ConvertedFile As String
        Public password As String
        Public FileList As List(Of String)
    End Structure

    Private Sub OnStatusFileOpenMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ToolStripStatusFileOpen.MouseUp
        Dim index As Integer
        ' The menu logic runs only while nothing is being read and pause is not 1.
        If Not (start Or pause = 1) Then
            If Not IsNothing(_currentListItem) AndAlso lvwOpenedFileList.Items.Contains(_currentListItem) Then
                index = lvwOpenedFileList.Items.IndexOf(_currentListItem)
                ' Clearing and then setting Selected makes the list view raise its
                ' selection-change events again, even when the item was already selected.
                lvwOpenedFileList.Items(index).Selected = False
                lvwOpenedFileList.Items(index).Selected = True
            End If
            If e.Button = MouseButtons.Right Then
                ' Entries 4 to 8 and 13 are always hidden before the menu is shown. Only entries 2
                ' and 9 are decided per item.
                cmnuListView.Items(4).Visible = False
                cmnuListView.Items(5).Visible = False
                cmnuListView.Items(6).Visible = False
                cmnuListView.Items(7).Visible = False
                cmnuListView.Items(8).Visible = False
                cmnuListView.Items(13).Visible = False
                Dim store As DataStore
                ' With no current item, entries 2 and 9 keep whatever enabled state they had from
                ' the last time the menu was shown.
                If Not IsNothing(_currentListItem) Then
                    ' This needs Tag to be a DataStore whose SourceFile is non-null, because
                    ' SourceFile.Equals is called on it below.
                    store = CType(_currentListItem.Tag, DataStore)
                    ' Entry 2 needs a converted output file, so it is enabled only when
                    ' ConvertedFile is non-empty.
                    If Not String.IsNullOrEmpty(store.ConvertedFile) Then
                        cmnuListView.Items(2).Enabled = True
                    Else
                        cmnuListView.Items(2).Enabled = False
                    End If
                    store = CType(_currentListItem.Tag, DataStore)
                    ' A SourceFile equal to this resource string disables entry 9. Any other
                    ' source file enables it.
                    If store.SourceFile.Equals(ResourceStrings.StringLookup.GetString(22474)) Then
                        cmnuListView.Items(9).Enabled = False
                    Else
                        cmnuListView.Items(9).Enabled = True
                    End If
                End If
                ' The menu opens at the mouse position relative to StatusbarSub and drops to the
                ' right.
                cmnuListView.Show(StatusbarSub, New Point(e.X, e.Y), ToolStripDropDownDirection.Right)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the page status while the editor is scrolled, but only when reading is not in
    ''' progress.
    ''' </summary>
    Private Sub OnEditorVScroll(ByVal sender As Object, ByVal e As EventArgs) Handles txControlEditor.VScroll
        If Not start Then
            UpdatePageStatus(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Cancels the opening of the list-view context menu while reading is in progress, so the menu
    ''' cannot open then by any route.
    ''' </summary>
    Private Sub OnListViewMenuOpening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmnuListView.Opening
        If start Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Each help-link handler passes its own resource string to ApplyLanguageAsync and does nothing
    ''' else.
    ''' </summary>
    Private Sub OnHomepageClick(ByVal sender As Object, ByVal e As EventArgs)
        ApplyLanguageAsync(ResourceStrings.StringLookup.GetString(21884))
    End Sub

    Private Sub OnForumClick(ByVal sender As Object, ByVal e As EventArgs)
        ApplyLanguageAsync(ResourceStrings.StringLookup.GetString(21898))
    End Sub

    Private Sub OnManualClick(ByVal sender As Object, ByVal e As EventArgs)
        ApplyLanguageAsync(ResourceStrings.StringLookup.GetString(21856))
    End Sub

    Private Sub OnFeedbackClick(ByVal sender As Object, ByVal e As EventArgs)
        ApplyLanguageAsync(ResourceStrings.StringLookup.GetString(21870))
    End Sub

    Private Sub OnEmptyLinkClick(ByVal sender As Object, ByVal e As EventArgs)
        ApplyLanguageAsync("")
    End Sub

    Private Sub OnVoiceSiteClick(ByVal sender As Object, ByVal e As EventArgs)
        ApplyLanguageAsync(ResourceStrings.StringLookup.GetString(21912))
    End Sub

    ''' <summary>
    ''' TopMost is set to True only for the duration of activation and restore, which brings the
    ''' window in front of other windows. It is then cleared so the form goes back to normal
    ''' z-order.
    ''' </summary>
    Private Sub OnBringToFrontClick(ByVal sender As Object, ByVal e As EventArgs) Handles NotifyIconMain.BalloonTipClicked
        TopMost = True
        Activate()
        RestoreMinimizedWindow()
        TopMost = False
    End Sub

    Private Sub OnEditorMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The Y value is in the sender's client coordinates. The status bar is shown only below
        ' that row and only in full screen.
        If e.Y > 870 AndAlso _isFullScreen Then
            ShowStatusBar()
        End If
    End Sub

    ''' <summary>
    ''' These handlers only switch _mouseOverStatusBar: entering a part of the status bar sets it to
    ''' True, leaving it sets it to False.
    ''' </summary>
    Private Sub OnStatusBarMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        _mouseOverStatusBar = True
    End Sub

    Private Sub OnStatusBarMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        _mouseOverStatusBar = False
    End Sub

    Private Sub OnPageNoMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        _mouseOverStatusBar = True
    End Sub

    Private Sub OnPageNoMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        _mouseOverStatusBar = False
    End Sub

    Private Sub OnProgressBarMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        _mouseOverStatusBar = False
    End Sub

    Private Sub OnProgressBarMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        _mouseOverStatusBar = True
    End Sub

    Private Sub OnStatusProcessMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        _mouseOverStatusBar = True
    End Sub

    Private Sub OnStatusProcessMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        _mouseOverStatusBar = False
    End Sub

    ''' <summary>
    ''' Polls the mouse over the status bar. The timer keeps running while the mouse is over it, and
    ''' hides the status bar and stops itself at the first tick after the mouse has left it.
    ''' </summary>
    Private Sub OnStatusBarHideTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles PlaybackTimer.Tick
        ' Outside full screen, the timer stops without touching the status bar.
        If Not _isFullScreen Then
            PlaybackTimer.Stop()
            Return
        End If
        If Not _mouseOverStatusBar Then
            HideStatusBar()
            PlaybackTimer.Stop()
        End If
    End Sub

    Private Sub OnFullScreenClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFullScreen.Click
        ToggleFullScreen()
    End Sub

    ''' <summary>
    ''' Acts as the start/stop switch for reading. It starts a reminder session when idle and asks
    ''' for confirmation before stopping when reading.
    ''' </summary>
    Private Sub ShowReminderDialog()
        If Not _isLoaded Then
            Return
        End If
        ' Calls from other threads are sent back to the UI thread through Invoke and run this same
        ' method there, because the code below works with controls.
        If Me.InvokeRequired Then
            Me.Invoke(New FinishHandler(AddressOf ShowReminderDialog))
        Else
            Try
                ' With an empty voice list, the user is warned and offered downloads instead of
                ' reading.
                If cboSpeakingVoice.Items.Count = 0 Then
                    ShowNoVoicesWarning()
                    Return
                End If
                If Not start Then
                    ' Speech running in the proof reader is stopped first. This call then returns
                    ' without showing the reminder dialog.
                    If Not IsNothing(prfReader) AndAlso prfReader.start Then
                        callDialogAfterStop = ResourceStrings.StringLookup.GetString(26694)
                        prfReader.StopSpeak()
                        Return
                    End If
                    ' The reminder timer is turned off before the ReminderSettings dialog opens
                    ' modally.
                    tmrWaitSpell.Enabled = False
                    Dim reminder As New ReminderSettings(ReminderOptions)
                    reminder.ShowDialog(Me)
                    reminder.Dispose()
                    Return
                End If
                ' StopRequested is set before the question is asked and stays set whichever answer
                ' the user gives.
                AppState.SpeechSession.StopRequested = True
                RestoreMinimizedWindow()
                ' Only a Yes answer stops the conversion. StopConversion is passed False.
                If ShowMessageBox(App.Resources2.Strings2.Message155(), App.Resources2.Strings2.Message180(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    callDialogAfterStop = ResourceStrings.StringLookup.GetString(26694)
                    StopConversion(False)
                End If
            Catch ex As Exception
                ShowErrorReporter(ex, Me.Name)
            End Try
        End If
    End Sub

    Private Sub OnReminderClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuReminder.Click
        ShowReminderDialog()
    End Sub

    Private Sub RunToggleFullScreen()
        ToggleFullScreen()
    End Sub

    Private Sub RunBeginSpeakingClick()
        OnBeginSpeakingClick(Nothing, Nothing)
    End Sub

    Private Sub RunPauseToolClick()
        OnPauseToolClick(Nothing, Nothing)
    End Sub

    Private Sub RunStopToolClick()
        OnStopToolClick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Crash handler for exceptions that are not caught anywhere. It shows a bug report that
    ''' includes whether the licence is registered, then always ends the application. It ends it
    ''' even if building or showing the report throws.
    ''' </summary>
    Public Sub OnUnhandledException(ByVal sender As Object, ByVal t As UnhandledExceptionEventArgs)
        Dim reporter As ErrorReporter.BugReporter
        Dim ex As Exception
        Try
            ' If ExceptionObject is not an Exception, this cast throws. The catch block then shuts
            ' down without any report.
            ex = CType(t.ExceptionObject, Exception)
            ' The stack trace and message are written to the log only when the failing method's
            ' signature matches this resource string, compared without regard to case.
            If ex.TargetSite.ToString().Equals(ResourceStrings.StringLookup.GetString(33376), StringComparison.CurrentCultureIgnoreCase) Then
                WriteLog(ResourceStrings.StringLookup.GetString(33418) & ex.StackTrace & ResourceStrings.StringLookup.GetString(33572) & ex.Message & ResourceStrings.StringLookup.GetString(33612))
            End If
            reporter = New ErrorReporter.BugReporter(ResourceStrings.StringLookup.GetString(23294))
            reporter.ProductId = "32"
            reporter.ProductName = ResourceStrings.StringLookup.GetString(23302)
            reporter.ProductVersion = CStr(3.32)
            reporter.ProductIcon = Icon
            ' The licence registration state goes into the report, so textSpeakerLicensor must
            ' already exist when this handler runs.
            reporter.AcceptException(ResourceStrings.StringLookup.GetString(33736), ex, textSpeakerLicensor.IsRegistered())
            reporter.ShowDialog()
            ShutdownApplication()
        Catch exception As Exception
            ShutdownApplication()
        End Try
    End Sub

    ''' <summary>
    ''' Same report and shutdown sequence as OnUnhandledException, for UI-thread exceptions. It uses
    ''' a different context string and never writes to the log.
    ''' </summary>
    Public Sub OnThreadException(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)
        Try
            Dim reporter As ErrorReporter.BugReporter
            Dim ex As Exception = t.Exception
            reporter = New ErrorReporter.BugReporter(ResourceStrings.StringLookup.GetString(23294))
            reporter.ProductId = "32"
            reporter.ProductName = ResourceStrings.StringLookup.GetString(23302)
            reporter.ProductVersion = CStr(3.32)
            reporter.ProductIcon = Icon
            reporter.AcceptException(ResourceStrings.StringLookup.GetString(33816), ex, textSpeakerLicensor.IsRegistered())
            reporter.ShowDialog()
            ShutdownApplication()
        Catch exception As Exception
            ShutdownApplication()
        End Try
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            ' Message 17 does not return early. After shutdown starts, the message still passes
            ' through the branches below and reaches MyBase.WndProc.
            If m.Msg = 17 Then
                _sessionEnding = True
                ShutdownApplication()
            End If
            ' Graph notifications go to OnGraphNotify. The MP3 converter is checked first and the
            ' voice player second, and such a message is handled only by OnGraphNotify, never by
            ' the base class.
            If m.Msg = WM_GRAPHNOTIFY Then
                If Not IsNothing(_mp3Converter) AndAlso Not IsNothing(_mp3Converter.mediaEvent) Then
                    OnGraphNotify()
                    Return
                End If
                If Not IsNothing(_voicePlayer) Then
                    If Not IsNothing(_voicePlayer.mediaEvent) Then
                        OnGraphNotify()
                        Return
                    End If
                End If
            ElseIf stopped And Not IsNothing(_mp3Converter) And Not speak Then
                OnClipCompleted()
                Mp3Timer.Enabled = False
                _mp3Converter.ReleaseComObjects()
                mP3conversionComplete = True
                _mp3Converter = Nothing
                WaitForMp3Completion()
            ElseIf voicestop And Not IsNothing(_voicePlayer) Then
                OnClipCompleted()
                VoiceTestTimer.Enabled = False
                _voicePlayer.ReleaseComObjects()
                _voicePlayer = Nothing
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds download entries for the missing voices, shows the download dialog, and then selects
    ''' a newly installed voice. Returns True only if some downloaded voice matched an installed one
    ''' and was selected.
    ''' </summary>
    Public Function OpenVoiceDownloaderDialog() As Boolean
        Dim voiceDetails As New List(Of VoiceDetail)
        Dim dialog As DownloadVoiceDlg
        Dim voiceSelected As Boolean
        Dim detail As VoiceDetail
        For index As Integer = 0 To _missingVoiceNames.Count - 1
            detail = New VoiceDetail()
            ' Each of the twelve known voice names gets its own type, link and a local file path
            ' under the startup folder. Names that match no case are left out of the list.
            Select Case _missingVoiceNames(index)
                Case ResourceStrings.StringLookup.GetString(20782)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(33858)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(33942)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(34048)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(20808)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(34094)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(34178)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(34280)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(20830)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(34322)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(34394)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(34498)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(20854)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(34542)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(34626)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(34738)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(34790)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(34812)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(34874)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(34976)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(35018)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(35040)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(35106)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(35208)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(20886)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(35250)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(35328)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(35440)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(20918)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(35492)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(35564)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(35674)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(20948)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(35724)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(35804)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(35912)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(20976)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(35960)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(36048)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(36160)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(21008)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(36212)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(36276)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(36380)
                    voiceDetails.Add(detail)
                Case ResourceStrings.StringLookup.GetString(21032)
                    detail.VoiceType = ResourceStrings.StringLookup.GetString(36424)
                    detail.VoiceLink = ResourceStrings.StringLookup.GetString(36498)
                    detail.VoiceFile = Application.StartupPath & ResourceStrings.StringLookup.GetString(36608)
                    voiceDetails.Add(detail)
            End Select
        Next
        dialog = New DownloadVoiceDlg(voiceDetails)
        dialog.ShowDialog(Me)
        ' Nothing after the dialog runs unless at least one voice was downloaded.
        If Not IsNothing(dialog.ListOfVoicesDownloaded) AndAlso dialog.ListOfVoicesDownloaded.Count > 0 Then
            ' Voices are reloaded first so that voicesAvailable includes the new downloads before
            ' matching.
            LoadVoices()
            ' Downloads are walked from last to first, and each match changes the selection. The
            ' earliest download that matches is therefore selected last and is the one that stays.
            ' For example, with downloads B then A, B is selected first and A replaces it.
            For downloadIndex As Integer = dialog.ListOfVoicesDownloaded.Count - 1 To 0 Step -1
                For voiceIndex As Integer = 0 To voicesAvailable.Count - 1
                    ' A match means the available voice name is a prefix of the downloaded entry.
                    ' Exit For ends only the inner loop, so every download gets its own match
                    ' attempt.
                    If dialog.ListOfVoicesDownloaded(downloadIndex).StartsWith(voicesAvailable(voiceIndex)) Then
                        voiceSelected = True
                        cboSpeakingVoice.SelectedItem = voiceAvailableFullName(voiceIndex)
                        OnSpeakingVoiceChanged(Nothing, Nothing)
                        Exit For
                    End If
                Next
            Next
            ' After any successful download, the missing list is cleared and built again, so
            ' entries for installed voices drop out.
            If _missingVoiceNames IsNot Nothing Then
                _missingVoiceNames.Clear()
            End If
            AddNotPresentVoiceOfIvonaToList()
        End If
        Return voiceSelected
    End Function

    ''' <summary>
    ''' Called when no voices are installed. It rebuilds the missing-voice list before opening the
    ''' dialog so the dialog has entries to offer. The dialog's result is ignored here.
    ''' </summary>
    Private Sub ShowNoVoicesWarning()
        MessageBox.Show(ResourceStrings.StringLookup.GetString(36658), ResourceStrings.StringLookup.GetString(23302), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        AddNotPresentVoiceOfIvonaToList()
        OpenVoiceDownloaderDialog()
    End Sub

    Private Sub OnMainFormShown(ByVal sender As Object, ByVal e As EventArgs)
        Dim launchItem As ToolStripMenuItem = DSHelpMenu.HelpMenuHelper.GetLaunchMenuItem()
        ' RemoveAt(1) is called twice, which removes the second and third entries of the original
        ' list. The launch item must start with at least three entries, and mnuFile must have at
        ' least 11 items for the insert.
        launchItem.DropDownItems.RemoveAt(1)
        launchItem.DropDownItems.RemoveAt(1)
        mnuFile.DropDownItems.Insert(11, launchItem)
        ' When voices are flagged missing, the download dialog opens unless the user has opted
        ' out. LoadVoices runs in either case.
        If _hasMissingVoices AndAlso Not IsNothing(_missingVoiceNames) AndAlso _missingVoiceNames.Count > 0 Then
            If Not settings.doNotAskForIvonaVoice Then
                OpenVoiceDownloaderDialog()
            End If
            LoadVoices()
        ElseIf _ivonaPromptPending AndAlso Not IsNothing(_missingVoiceNames) AndAlso _missingVoiceNames.Count > 0 AndAlso Not settings.doNotAskForIvonaVoice Then
            OpenVoiceDownloaderDialog()
        End If
        ' Menu state is updated here only for a registered licence.
        If textSpeakerLicensor.IsRegistered() Then
            UpdateMenuState()
        End If
    End Sub

    ''' <summary>
    ''' Both speak-option buttons run the pause handler.
    ''' </summary>
    Private Sub OnSpeakOptionButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbSpeakOption.ButtonClick
        OnBeginSpeakingClick(Nothing, Nothing)
    End Sub

    Private Sub OnSpeakCurrentFileClick(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbSpeakCurrentFile.Click
        OnBeginSpeakingClick(Nothing, Nothing)
    End Sub

    Private Sub OnSpeakCurrentPositionClick(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbSpeakCurrentPosition.Click
        SpeakCurrentPosition()
    End Sub

    Private Sub OnSpeakHighlightedTextToolClick(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbSpeakHighlightedText.Click
        SpeakSelection()
    End Sub
End Class
