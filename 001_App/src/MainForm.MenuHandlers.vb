Option Explicit On
Option Infer Off
Imports TXTextControl
Imports TXTextControl.Tools
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A new dialog is created on every Insert Pitch click, bound to the current Chant object from
    ''' GetSpeechEngine().
    ''' </summary>
    Dim _pitchDialog As Dialogs.InsertPitchDialog
    Dim _trayMenuIdle As Boolean
    ''' <summary>
    ''' Set to True only around a handler's recursive call after StopConversion, so the second pass
    ''' takes the convert branch even if start is still True. It is reset to False as soon as that
    ''' call returns, so it never stays set between user actions.
    ''' </summary>
    Dim _bypassConfirm As Boolean

#Region "Menu Strip"
#Region "Edit Menu Items"
    Private Sub OnInsertPause2SecClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInsertPause2Sec.Click, cmnuInsertPause2Sec.Click
        InsertPause(2)
    End Sub
    Private Sub OnInsertPause3SecClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInsertPause3Sec.Click, cmnuInsertPause3Sec.Click
        InsertPause(3)
    End Sub
    Private Sub OnInsertPause4SecClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInsertPause4Sec.Click, cmnuInsertPause4Sec.Click
        InsertPause(4)
    End Sub
    Private Sub OnInsertPause5SecClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInsertPause5Sec.Click, cmnuInsertPause5Sec.Click
        InsertPause(5)
    End Sub
    Private Sub OnInsertUserPauseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInsertPauseUserDSec.Click, cmnuInsertPauseUsrDfnSec.Click
        InsertUserDefinedPause()
    End Sub
    Private Sub OnInsertPitchClick(sender As Object, e As System.EventArgs) Handles mnuInsertPitch.Click
        ' Ignored until the form has finished loading and while speech or conversion runs, so tags
        ' are never edited under an active session.
        If _isLoaded = False Then Exit Sub
        '@ Check whether the speaking is already in progress
        If start = True Then Exit Sub

        '@ Return the focus if lost
        If txControlEditor.Focused = False Then txControlEditor.Focus()
        _pitchDialog = New Dialogs.InsertPitchDialog(GetSpeechEngine())
        ' Only when text is selected does the dialog's pitch value replace the settings default,
        ' through Item keyed by the default tag. For example, dialog value 5 with settings.pitch 0
        ' stores <pitch number="5"> under the key <pitch number="0">. With no selection, nothing
        ' is inserted.
        If _pitchDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim PitchValue As String = "<pitch number=""" + _pitchDialog.PitchValue.ToString + """>"
            Dim DefaultValue As String = "<pitch number=""" + settings.pitch.ToString + """>"
            ' VB evaluates "=" before "Not", so this is Not (CBool(Length) = False), which is true
            ' exactly when the selection length is non-zero.
            If Not CBool(txControlEditor.Selection.Length) = False Then txControlEditor.Item(DefaultValue) = PitchValue
        End If
    End Sub
    Private Sub OnSpellClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSpell.Click
        If _isLoaded = False Then Exit Sub
        If start = False Then
            '@ Return the focus if lost
            If txControlEditor.Focused = False Then txControlEditor.Focus()
            ' The tag depends on the Chant engine version. Version 4 goes through SpellOutSelection.
            ' Version 7 or higher uses a spell tag. Every other version, such as 5 or 6, uses the
            ' phoneme alphabet "simbol" tag.
            If GetSpeechEngine().GetNumberProperty(Chant.Shared.ChantNumberProperty.EngineInUse) = 4 Then
                SpellOutSelection()
            Else
                If GetSpeechEngine().GetNumberProperty(Chant.Shared.ChantNumberProperty.EngineInUse) >= 7 Then
                    ' With a selection, the tag is applied to the selected text through Item.
                    ' Without one, the literal opening tag is typed at the caret, replacing the
                    ' empty selection.
                    If Not CBool(txControlEditor.Selection.Length) = False Then
                        txControlEditor.Item("spell") = "all"
                    Else
                        txControlEditor.Selection.Text = "<spell type=""all"">"
                    End If
                Else
                    If Not CBool(txControlEditor.Selection.Length) = False Then
                        txControlEditor.Item("phoneme alphabet") = "simbol"
                    Else
                        txControlEditor.Selection.Text = "<phoneme alphabet=""simbol"">"
                    End If
                End If
            End If
        Else
            RestoreMinimizedWindow()

            '@Are you sure to Cancel the Speech/Conversion?
            If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            ' After stopping, the handler calls itself. If start is now False, the tag is
            ' inserted. If it is still True, the cancel prompt appears again.
            StopConversion(False)
            OnSpellClick(Nothing, Nothing)
        End If
    End Sub
#End Region

#Region "Tools Menu Items"
    Private Sub OnConvertToMp3Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConvertToMp3.Click
        '@If no voice is installed , 
        If cboSpeakingVoice.Items.Count = 0 Then
            ShowNoVoicesWarning()
            Exit Sub
        End If

        ' Argument 0 selects MP3 and 1 selects WAV in ConvertDocument. The same codes are passed
        ' to StartProcessing.
        If start = False Or _bypassConfirm = True Then
            ConvertDocument(0) 'Mp3
        Else
            '@ If speech is under process display the below message 
            RestoreMinimizedWindow()

            '@Are you sure to Cancel the Speech/Conversion?
            If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            StopConversion(False)
            ' _bypassConfirm forces the re-entered call into ConvertDocument even if start has not
            ' yet dropped, and it is cleared when the call returns.
            _bypassConfirm = True
            OnConvertToMp3Click(Nothing, Nothing)
            _bypassConfirm = False
        End If
    End Sub
    Private Sub OnConvertToWavClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConvertToWav.Click
        '@If no voice is installed , 
        If cboSpeakingVoice.Items.Count = 0 Then
            ShowNoVoicesWarning()
            Exit Sub
        End If

        ' As in the MP3 menu, a running session is stopped after the user confirms, and then the
        ' WAV conversion is restarted through the same bypass flag.
        If start = False Or _bypassConfirm = True Then
            ConvertDocument(1) 'Wav
        Else
            RestoreMinimizedWindow()
            If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            StopConversion(False)
            _bypassConfirm = True
            OnConvertToWavClick(Nothing, Nothing)
            _bypassConfirm = False
        End If
    End Sub
    Private Sub OnConvertAllToMp3Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuConvertAllToMp3.Click
        ' The handler can be reached from a non-UI thread (for example through a hot key). It then
        ' marshals itself onto the form's thread with Nothing arguments, and all later work runs
        ' on the UI thread.
        If InvokeRequired = True Then
            Invoke(New ClickHandler(AddressOf OnConvertAllToMp3Click), Nothing, Nothing)
        Else
            '@If no voice is installed , 
            If cboSpeakingVoice.Items.Count = 0 Then
                ShowNoVoicesWarning()
                Exit Sub
            End If

            '@ stop the cancel event triggering with the same hotkey assigned to this both the event.
            If StopSpeakHotKey("cancel") = True Then Exit Sub

            ' This branch runs only for a running session that has not been bypassed. After Yes
            ' and StopConversion, the recursive call with _bypassConfirm set falls into the Else
            ' branch and starts the batch.
            If start = True And _bypassConfirm = False Then
                '@ If speech is under process display the below message 
                RestoreMinimizedWindow()

                '@Are you sure to Cancel the Speech/Conversion?
                If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
                StopConversion(False)
                _bypassConfirm = True
                OnConvertAllToMp3Click(Nothing, Nothing)
                _bypassConfirm = False
            Else
                ' The speaking timer is switched off only when idle, before ExpirePlayFunction is
                ' checked. A return value of 2 means this click acted as a stop and nothing is
                ' converted.
                If start = False Then tmrWaitSpell.Enabled = False
                _speakRequested = True 'check to cancel the conversion
                '@ Clicking the second time the Play button is treated as stop
                If ExpirePlayFunction() = 2 Then Exit Sub
                ' _speakRequested was just set to True. CanUseFeature is therefore consulted
                ' unless ExpirePlayFunction cleared the flag, and a False result aborts the batch.
                If _speakRequested = True Then
                    If CanUseFeature() = False Then Exit Sub
                End If
                RemovePlaceholderAndSelectFirst()
                ' Per-run state is reset before the batch: segment count 0, not a plain speak,
                ' audio-convert mode on, auto speak off. dresult defaults to Rename, and the first
                ' text starts a new sentence.
                SegmentCount = 0

                speak = False
                _audioConvertMode = True
                _autoSpeak = False

                ' CheckAllOpenedFiles runs before StartProcessing(0), so the MP3 batch starts
                ' from the file list as it was just checked.
                CheckAllOpenedFiles()
                _audioDialogShown = False
                dresult = ResultDialog.Rename

                IsBatchConversion = True
                StartProcessing(0)
            End If
        End If
    End Sub
    Private Sub OnConvertAllToWavClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuConvertAllToWav.Click
        If InvokeRequired = True Then
            Invoke(New ClickHandler(AddressOf OnConvertAllToWavClick), Nothing, Nothing)
        Else
            '@If no voice is installed , 
            If cboSpeakingVoice.Items.Count = 0 Then
                ShowNoVoicesWarning()
                Exit Sub
            End If

            '@ stop the cancel event triggering with the same hotkey assigned to this both the event.
            If StopSpeakHotKey("cancel") = True Then Exit Sub

            ' Same flow as the MP3 convert-all handler, ending in StartProcessing(1) for WAV.
            ' This path does not reset _audioDialogShown before starting.
            If start = True And _bypassConfirm = False Then
                '@ If speech is under process display the below message 
                RestoreMinimizedWindow()

                '@Are you sure to Cancel the Speech/Conversion?
                If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
                StopConversion(False)
                _bypassConfirm = True
                OnConvertAllToWavClick(Nothing, Nothing)
                _bypassConfirm = False
            Else
                If start = False Then tmrWaitSpell.Enabled = False
                _speakRequested = True 'check to cancel the conversion
                '@ Clicking the second time the Play button is treated as stop
                If ExpirePlayFunction() = 2 Then Exit Sub
                If _speakRequested = True Then
                    If CanUseFeature() = False Then Exit Sub
                End If
                ' State is prepared in the same order as the MP3 batch: remove the placeholder and
                ' select the first item, zero the segment count, set the mode flags, check the
                ' opened files, then convert.
                RemovePlaceholderAndSelectFirst()
                SegmentCount = 0

                speak = False
                _audioConvertMode = True
                _autoSpeak = False
                CheckAllOpenedFiles()
                dresult = ResultDialog.Rename
                IsBatchConversion = True
                StartProcessing(1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Repaints the form, then applies the voice settings through SetTheVoiceSettings.
    ''' </summary>
    Private Sub OnVoiceMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuVoice.Click
        Me.Refresh()
        SetTheVoiceSettings()
    End Sub
    Private Sub OnPronunciationMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPronunciation.Click
        Me.Refresh()
        ShowPronunciationDialog() 'pronounce(phoneme) dialog
    End Sub
#End Region

#Region "Settings Tool Strip Menu Items"
    ''' <summary>
    ''' The settings toolbar button and the Settings menu both call ChangeApplicationSettings with
    ''' -1.
    ''' </summary>
    Private Sub OnSettingsToolClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstrpbSetting.Click
        ChangeApplicationSettings(-1)
    End Sub
#End Region


#Region "Save,Save As, Close and Close All Menu Strip Items"

#Region "Save"
    ''' <summary>
    ''' The Save menu item runs HandleStartStop and nothing else.
    ''' </summary>
    Private Sub OnSaveMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        HandleStartStop()
    End Sub
#End Region

#Region "Save As"
    Private Sub OnSaveAsMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        '@ Check if that event is allowed on that selected control
        If _isLoaded = False Then Exit Sub
        ' When idle, Save As runs and the document view is refreshed. When busy, the session is
        ' stopped after a Yes answer and the handler is re-entered.
        If start = False Then
            SaveDocumentAs()
            UpdateDocumentView()
        Else
            '@ If speech is under process display the below message 
            '@Cancel the Speech/Conversion? Yes/No
            RestoreMinimizedWindow()
            If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            StopConversion(False)
            OnSaveAsMenuClick(Nothing, Nothing)
        End If
    End Sub
#End Region

#Region "Close Item,Close All"
    ''' <summary>
    ''' The menu Close calls CloseDocument(False) without the _isLoaded guard that the toolbar Close
    ''' button applies.
    ''' </summary>
    Private Sub OnCloseMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        CloseDocument(False)
    End Sub
    Private Sub OnCloseToolClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstrpbClose.Click
        '@ Check if that event is allowed on that selected control
        If _isLoaded = True Then CloseDocument(False)
    End Sub
    Private Sub OnCloseAllMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseAll.Click
        ' Closing all is allowed only when idle. The speaking timer is stopped first, and
        ' ExpirePlayFunction returning 2 ends the click there.
        If start = False Then
            '@ Clicking the second time the Play button is treated as stop
            If start = False Then tmrWaitSpell.Enabled = False
            If ExpirePlayFunction() = 2 Then Exit Sub
            '@Close file
            txControlEditor.ClearUndo()
            UpdateDocumentView()
            ClearFileList()
            RefreshFileState()
            ToolStripStatusFileOpen.Text = ""
            If lvwOpenedFileList.Items.Count <= 0 Then OnNewClick(Nothing, Nothing)
            UpdateMenuState()
        Else
            '@Cancel the Speech/Conversion? Yes/No
            RestoreMinimizedWindow()
            ' Here only a Yes answer proceeds (the other handlers exit on No). The session is
            ' stopped and close-all is re-entered, now through the idle branch when start has
            ' dropped.
            If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                StopConversion(False)
                OnCloseAllMenuClick(Nothing, Nothing)
            End If
        End If
    End Sub
#End Region

#End Region

    Private Sub OnSettingsMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        Me.Refresh()
        ChangeApplicationSettings(-1)
    End Sub

#End Region
    Private Sub OnTrayExitClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Works as a re-entrancy guard. While ExitCode runs, _trayMenuIdle is False, so any nested
        ' Exit click does nothing. The flag is set back to True once ExitCode returns.
        If _trayMenuIdle = True Then
            _trayMenuIdle = False
            RestoreMinimizedWindow()
            ExitCode(False, True)
            _trayMenuIdle = True
        End If
    End Sub

#Region "Near Taskbar Clock in the Task Bar"
    '@ Provide chance to select the desired choice. close or exit
    '@ On Right clicking in the Tray Icon Menu Strip should appear for the below given choice.
    Private Sub OnRestoreFromTray(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        ' Runs only when the form is hidden in the tray. It is first shown maximized, then set to
        ' Normal if the stored LastWindowState was Normal. For example, a last state of Normal
        ' gives Maximized, then visible, then Normal. A missing or maximized last state leaves it
        ' maximized.
        If Me.WindowState = FormWindowState.Minimized And Me.Visible = False Then
            Dim restoreNormal As Boolean = False
            If IsNothing(AppState.SpeechSession.LastWindowState) = False Then
                If AppState.SpeechSession.LastWindowState = FormWindowState.Normal Then
                    restoreNormal = True
                End If
            End If
            Me.WindowState = FormWindowState.Maximized
            Me.Visible = True
            If restoreNormal = True Then Me.WindowState = FormWindowState.Normal
        End If
    End Sub
    Private Sub OnTrayIconClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIconMain.MouseClick
        ' Tray menu item 2 is enabled only while the window is minimized and hidden. Otherwise it
        ' is disabled, so the restore choice is offered only when there is something to restore.
        If Me.WindowState = FormWindowState.Minimized And Me.Visible = False Then
            cmnuSystemTray.Items(2).Enabled = True
        Else
            cmnuSystemTray.Items(2).Enabled = False
        End If
    End Sub
    Private Sub OnTrayIconDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIconMain.MouseDoubleClick
        ' Double-clicking the tray icon restores the window only when it is hidden and minimized.
        ' Otherwise the click has no effect.
        If Me.WindowState = FormWindowState.Minimized And Me.Visible = False Then
            RestoreMinimizedWindow()
        End If
    End Sub
#End Region

#Region "Help Tool Strip Menu Item"

    ''' <summary>
    ''' The Help menu item only calls OpenHelpLink.
    ''' </summary>
    Private Sub OnHelpMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpTS.Click
        OpenHelpLink()
    End Sub
#End Region

    Private Sub OnProgressTimerTick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim duration As Double = 0.0
            Dim position As Double = 0.0
            ' The final quarter of the progress bar follows playback: value = 75 +
            ' (position/duration)*25. For example, position 30 of duration 120 gives 75 + 6.25,
            ' which CInt rounds to 81, and the label shows "81%".
            If IsNothing(_mp3Converter) = False Then
                If IsNothing(_mp3Converter.mediaPos) = False Then
                    Dim hr As Integer = 0
                    hr = _mp3Converter.mediaPos.get_Duration(duration)
                    ' A failing HRESULT from either DirectShow query is thrown and caught by the
                    ' outer Try, so the tick ends silently and the bar keeps its last value.
                    DirectShowLib.DsError.ThrowExceptionForHR(hr)
                    hr = _mp3Converter.mediaPos.get_CurrentPosition(position)
                    DirectShowLib.DsError.ThrowExceptionForHR(hr)
                    ' If duration is 0, the division gives NaN or Infinity and CInt throws. The
                    ' inner catch then leaves the bar and the label unchanged.
                    Try
                        pbarProgress.Value = CInt(75 + ((position / duration) * 100 / 4))
                        lblCounter.Text = pbarProgress.Value.ToString + "%"
                    Catch ex As Exception
                    End Try
                End If
            End If

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
#Region "Listview  & other components  Mouse Events"
    Private Sub OnListViewMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwOpenedFileList.MouseDown
        Try
            ' The context menu is built only when idle. A right-click on a non-empty list with a
            ' selection enables the menu, makes items 4 to 8 and 13 visible, and attaches it. Any
            ' other click detaches the menu, so no menu pops up.
            If start = False Then
                If lvwOpenedFileList.Items.Count > 0 And e.Button = Windows.Forms.MouseButtons.Right And lvwOpenedFileList.SelectedItems.Count > 0 Then
                    EnableListViewMenu(True)
                    cmnuListView.Items(4).Visible = True
                    cmnuListView.Items(5).Visible = True
                    cmnuListView.Items(6).Visible = True
                    cmnuListView.Items(7).Visible = True
                    cmnuListView.Items(8).Visible = True
                    cmnuListView.Items(13).Visible = True
                    lvwOpenedFileList.ContextMenuStrip = cmnuListView
                Else
                    lvwOpenedFileList.ContextMenuStrip = Nothing
                End If
            End If
        Catch ex As Exception
            ' Errors while preparing the menu are passed to ShowErrorReporter with the form's
            ' name.
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub
#End Region

#Region "Speaking and converting and media opening events"


#Region "Close An Opened Item in ListView"
    Private Sub OnListCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuClose.Click
        Try
            ' Every list-item command shares this guard. The list must be non-empty, the selected
            ' item's second column must match lblTitle (the item shown in the editor), no session
            ' may be running, and pause must not be 1. With no selection, SelectedItems(0) throws
            ' and the empty catch makes the click do nothing.
            If lvwOpenedFileList.Items.Count = 0 Then Exit Sub
            If lblTitle.Text.Equals(lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = True Then
                If start = False Then
                    If pause <> 1 Then
                        ' The shown document is closed with the default CloseDocument call, and
                        ' the menus are refreshed afterwards.
                        CloseDocument()
                        UpdateMenuState()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Close All opened Item in ListView"
    ''' <summary>
    ''' Close All from the list's context menu reuses the menu's close-all logic, with errors sent
    ''' to ShowErrorReporter.
    ''' </summary>
    Private Sub OnListCloseAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuCloseAll.Click
        Try
            OnCloseAllMenuClick(Nothing, Nothing)
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub
#End Region

#Region "Speak An opened file in ListView"
    Private Sub OnListSpeakClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuSpeak.Click
        Try
            If lvwOpenedFileList.Items.Count = 0 Then Exit Sub
            If lblTitle.Text.Equals(lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = True Then
                If start = False Then
                    ' The context-menu Speak command calls BeginSpeaking when the shared guard
                    ' passes.
                    If pause <> 1 Then BeginSpeaking()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Convert To Audio"
    Private Sub OnListConvertToAudioClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuConvertToAudio.Click
        Try
            If lvwOpenedFileList.Items.Count = 0 Then Exit Sub
            If lblTitle.Text.Equals(lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = True Then
                If start = False Then
                    ' The context-menu Convert To Audio command calls SpeakPageText when the
                    ' shared guard passes.
                    If pause <> 1 Then SpeakPageText()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Play"
    Private Sub OnPlayConvertedFileClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuPlayTool.Click
        Try
            If lvwOpenedFileList.Items.Count = 0 Then Exit Sub
            If lblTitle.Text.Equals(lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = True Then
                If start = False Then
                    If pause <> 1 Then
                        '@ if the file not found generate a msg notifying the user with FILE NOT FOUND!
                        Dim item As DataStore = CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore)
                        ' The item's Tag holds its DataStore. If the converted file still exists,
                        ' it opens in a modal Media_Player owned by this form.
                        If IO.File.Exists(item.ConvertedFile) = True Then
                            Dim player As New Media_Player(item.ConvertedFile)
                            player.ShowDialog(Me)
                            player.Dispose()
                        Else
                            RestoreMinimizedWindow()

                            '@ FILE NOT FOUND! 
                            '@The specified file is not found. It may have been moved, renamed or deleted.
                            ShowMessageBox(App.Resources2.Strings2.Message131() + App.Resources2.Strings2.Message128(), App.Resources2.Strings2.Message104(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                            ' When the converted file is gone, the user is told. The fifth column
                            ' is then cleared, the item status is reset, and the stored data is
                            ' set back to the Audio status with empty paths, so the item no longer
                            ' points at the missing output.
                            lvwOpenedFileList.SelectedItems(0).SubItems(4).Text = ""
                            ResetItemStatus(lvwOpenedFileList.SelectedItems(0).Index)
                            UpdateListItemData(ConvertStatus.Audio, "", "", False, False, Nothing, Nothing)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Open Destination"
    Private Sub OnOpenOutputClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuOpenDest.Click
        Try
            If lvwOpenedFileList.Items.Count = 0 Then Exit Sub
            If lblTitle.Text.Equals(lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = True Then
                If start = False Then
                    If pause <> 1 Then
                        '@ if the file not found generate a msg notifying the user with FILE NOT FOUND!
                        Dim item As DataStore = CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore)
                        ' An existing converted file is opened together with the item's FileList.
                        ' If the file is missing, Explorer opens the destination folder if that
                        ' folder exists. Otherwise the not-found message is shown.
                        If IO.File.Exists(item.ConvertedFile) = True Then
                            OpenFileExternally(CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore).ConvertedFile, CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore).FileList)
                        Else
                            RestoreMinimizedWindow()
                            'Open explorer and set to dest dir
                            If IO.Directory.Exists(settings.destDir) = True Then
                                Process.Start(settings.destDir)
                            Else
                                ShowMessageBox(App.Resources2.Strings2.Message131() + App.Resources2.Strings2.Message128(), App.Resources2.Strings2.Message104(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                            End If

                            ' Whichever fallback ran, the item's conversion record is cleared in
                            ' the same way as in the Play command.
                            lvwOpenedFileList.SelectedItems(0).SubItems(4).Text = ""
                            ResetItemStatus(lvwOpenedFileList.SelectedItems(0).Index)
                            UpdateListItemData(ConvertStatus.Audio, "", "", False, False, Nothing, Nothing)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Open Source"

    Private Sub OnOpenSourceFileClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuOpenSrct.Click
        Try
            If lvwOpenedFileList.Items.Count = 0 Then Exit Sub
            If lblTitle.Text.Equals(lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = True Then
                If start = False Then
                    If pause <> 1 Then
                        '@ if the file not found generate a msg notifying the user with FILE NOT FOUND!
                        Dim item As DataStore = CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore)
                        ' The source file is opened without a file list. If the source is missing,
                        ' the not-found message is shown and LoadRecentFile is called with the
                        ' same source path.
                        If IO.File.Exists(item.SourceFile) = True Then
                            '@ View file
                            OpenFileExternally(CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore).SourceFile, Nothing)
                        Else
                            RestoreMinimizedWindow()
                            ShowMessageBox(App.Resources2.Strings2.Message131() + App.Resources2.Strings2.Message128(), App.Resources2.Strings2.Message104(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                            LoadRecentFile(CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore).SourceFile)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub
#End Region

#End Region

End Class
