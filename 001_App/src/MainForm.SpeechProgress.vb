Imports System.IO
Imports System.Threading
Imports Chant.SpeechKit
Imports Chant.Shared
Imports App.Resources2

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Editor offset where the text handed to the engine begins. It is added to every event
    ''' position, so engine offsets are turned into editor offsets and progress is measured across
    ''' the whole document, not just the current chunk.
    ''' </summary>
    Private ChunkStart As Integer
    Private _conversionReady As Boolean
    Private _queueIndex As Integer
    Public pronunciationShift As Integer
    Private _voiceDialog As VoiceDialog
    Private SourceFilePath As String
    ''' <summary>
    ''' Length of the pitch prefix computed by ComputePitchPrefix. HighlightSpokenWord subtracts it
    ''' from event positions only when the synthesizer number property reads 7.
    ''' </summary>
    Private PrefixLength As Integer
    ''' <summary>
    ''' Row of lvwOpenedFileList for the file being spoken or converted. StartSpeakingUi writes the
    ''' output file name into column 4 of this row.
    ''' </summary>
    Private _currentFileIndex As Integer
    Private _isUnregisteredStart As Boolean
    Private IsMultiPart As Boolean
    ''' <summary>
    ''' Denominator for every progress percentage. It is divided into a character position, so a
    ''' value of zero makes the division fail, and the surrounding Try blocks swallow that.
    ''' </summary>
    Private _totalLength As Integer
    ''' <summary>
    ''' Upper end of the progress bar for the current run. StartSpeakingUi sets it to 100, or to 75
    ''' for the output format that FinishConversion sends to CreateMp3Converter.
    ''' </summary>
    Private _progressScale As Integer
    Private _keepState As Boolean
    Private _conversionAgainDialog As ConversionAgainDlg
    Private _speakText As String
    Private _lastSpeakEvent As NChantTTSEvent
    Private _highlightStart As Integer
    Private _highlightLength As Integer
    Private _mp3Converter As ConvertToMp3
    Private _listColumnWidths As ColumnWidths
    ''' <summary>
    ''' Span highlighted when HighLigthWordAllowed rejects a position. It is selected at _tailStart
    ''' + ChunkStart, and only when this length is non-zero.
    ''' </summary>
    Private _tailLength As Integer
    Private _tailStart As Integer
    Public testSpeak As Boolean
    Public audioDialog As AudioDialog
    Public convertToFileName As String
    Public waveComplete As Boolean
    Public messageBoxDlg As CustomMessageBox
    Public Event SpeakStartedEvt As SpeakStartedEvtEventHandler
    Private _conversionThread As Thread
    Private _stopConversionDialog As StopConversionProcess
    ''' <summary>
    ''' Offset added to event positions for progress when multi-part or stopped playback came from a
    ''' selection or from the cursor.
    ''' </summary>
    Private _selectionOffset As Integer
    Private SelectionStart As Integer
    Private HasPlaybackOffset As Boolean
    Private IsPlaybackStopped As Boolean
    Private _isProgressPending As Boolean
    ''' <summary>
    ''' Cleared in ResetAfterSpeak. WaitForConvertedFile polls this path until the file can be
    ''' opened.
    ''' </summary>
    Private TempAudioPath As String
    Private SpeakStateValue As SpeakSource
    ''' <summary>
    ''' Character position read by UpdateProgress. That method ignores its state argument and works
    ''' from this field instead.
    ''' </summary>
    Private _progressBase As Integer
    ''' <summary>
    ''' Intermediate audio parts. When non-empty, CreateMp3Converter passes them to ConvertToMp3 in
    ''' place of SourceFilePath. ResetAfterSpeak and a cancelled FinishConversion delete them.
    ''' </summary>
    Private TempFiles As List(Of String)
    ''' <summary>
    ''' FinishConversion pumps messages until this becomes False, so the WAV join has to clear it
    ''' when it finishes.
    ''' </summary>
    Private _isJoining As Boolean
    ''' <summary>
    ''' When non-empty, the first entry is shown as the output file and the full list is stored in
    ''' the list item data. Otherwise convertToFileName is used.
    ''' </summary>
    Private _outputFiles As List(Of String)

    ''' <summary>
    ''' Copies the stored widths onto columns 0 to 4 in the order Left, Top, Width, Height, Margin,
    ''' and writes a column only when its width differs. Any exception, such as the list having
    ''' fewer than five columns, is swallowed.
    ''' </summary>
    Private Sub SyncColumnWidths()
        Try
            If lvwOpenedFileList.Columns(0).Width <> _listColumnWidths.Left Then
                lvwOpenedFileList.Columns(0).Width = _listColumnWidths.Left
            End If
            If lvwOpenedFileList.Columns(1).Width <> _listColumnWidths.Top Then
                lvwOpenedFileList.Columns(1).Width = _listColumnWidths.Top
            End If
            If lvwOpenedFileList.Columns(2).Width <> _listColumnWidths.Width Then
                lvwOpenedFileList.Columns(2).Width = _listColumnWidths.Width
            End If
            If lvwOpenedFileList.Columns(3).Width <> _listColumnWidths.Height Then
                lvwOpenedFileList.Columns(3).Width = _listColumnWidths.Height
            End If
            If lvwOpenedFileList.Columns(4).Width <> _listColumnWidths.Margin Then
                lvwOpenedFileList.Columns(4).Width = _listColumnWidths.Margin
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub HighlightSpokenWord(ttsEvent As NChantTTSEvent)
        Dim foundPos As Integer
        ' The value of this engine property decides two things: whether the pitch prefix is
        ' subtracted from positions (value 7), and whether word length is found by searching the
        ' text (value 4) instead of being taken from the event.
        Dim engineApi As Integer = synth.GetNumberProperty(ChantNumberProperty.EngineInUse)
        Dim position As Integer
        If engineApi = 7 Then
            ' Example: event position 10, ChunkStart 200, PrefixLength 15 gives editor position
            ' 195. With any other property value the result is 210.
            position = ttsEvent.Position + ChunkStart - PrefixLength
        Else
            position = ttsEvent.Position + ChunkStart
        End If
        Dim progress As Integer
        Dim length As Integer
        If engineApi = 4 Then
            ' InStr is 1-based, so starting at Position + 1 begins the search at the spoken
            ' character itself. If the delimiter is found at 1-based index 16 with Position 10,
            ' the length is 16 - 10 - 1 = 5, which covers 0-based characters 10 to 14. If no
            ' delimiter follows, the word runs to the end of _speakText.
            foundPos = InStr(ttsEvent.Position + 1, _speakText, ResourceStrings.StringLookup.GetString(196), CompareMethod.Text)
            If foundPos > 0 Then
                length = foundPos - ttsEvent.Position - 1
            Else
                length = Len(_speakText) - ttsEvent.Position
            End If
        Else
            length = ttsEvent.Length
        End If

        Try
            If HighLigthWordAllowed(position) Then
                ' A position past pronunciationShift is treated as counted from the cursor, so the
                ' cursor is subtracted. Example: position 300 with cursor 100 selects from 200.
                ' Otherwise the position is used as is. _highlightStart and _highlightLength are
                ' stored even when word highlighting is turned off.
                If pronunciationShift < position Then
                    _highlightStart = position - pronunciationShift
                    _highlightLength = length
                    If settings.highlightWord Then
                        txControlEditor.Select(position - pronunciationShift, length)
                    End If
                Else
                    _highlightStart = position
                    _highlightLength = length
                    If settings.highlightWord Then
                        txControlEditor.Select(position, length)
                    End If
                End If
            ElseIf _tailLength <> 0 Then
                _highlightStart = _tailStart + ChunkStart
                _highlightLength = _tailLength
                If settings.highlightWord Then
                    txControlEditor.Select(_tailStart + ChunkStart, _tailLength)
                End If
            End If
        Catch ex As Exception
        End Try

        If settings.highlightWord Then
            ' Keeps the selection visible while focus is elsewhere, for example on the toolbar.
            txControlEditor.HideSelection = False
        End If

        Try
            ' Each branch picks the base offset that matches how the text was started: chunked
            ' playback, multi-part or stopped playback, a selection, or the whole document.
            ' Example: position 500 + ChunkStart 1500 over _totalLength 4000 at scale 100 gives
            ' 50. The bar only moves forward and never past 100.
            If HasPlaybackOffset And Not IsMultiPart Then
                progress = CInt((ttsEvent.Position + ChunkStart) / _totalLength * _progressScale)
                If progress <= 100 AndAlso pbarProgress.Value < progress Then
                    pbarProgress.Value = progress
                End If
            ElseIf IsMultiPart Or IsPlaybackStopped Then
                If SpeakStateValue = SpeakSource.Selection Or SpeakStateValue = SpeakSource.FromCursor Then
                    progress = CInt((ttsEvent.Position + _selectionOffset) / _totalLength * _progressScale)
                Else
                    progress = CInt((ttsEvent.Position + ChunkStart) / _totalLength * _progressScale)
                End If
                If progress <= 100 AndAlso pbarProgress.Value < progress Then
                    pbarProgress.Value = progress
                End If
            ElseIf IsSpeakingSelection Then
                progress = CInt((ttsEvent.Position + _selectionChunkOffset) / _totalLength * _progressScale)
                If progress <= 100 AndAlso pbarProgress.Value < progress Then
                    pbarProgress.Value = progress
                End If
            Else
                progress = CInt(ttsEvent.Position / _totalLength * _progressScale)
                If progress <= 100 AndAlso pbarProgress.Value < progress Then
                    pbarProgress.Value = progress
                End If
            End If
            lblCounter.Text = pbarProgress.Value.ToString() & ResourceStrings.StringLookup.GetString(24038)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on any thread. Off the UI thread it re-enters itself through Invoke, which blocks until
    ''' the UI update is done. The bar only moves forward and is capped at 100.
    ''' </summary>
    Private Sub UpdateProgress(state As Object)
        Dim progress As Integer
        Dim position As Integer
        If Me.InvokeRequired Then
            Me.Invoke(New PositionChangedHandler(AddressOf UpdateProgress), New Object() {state})
        Else
            position = _progressBase
            progress = 0
            Try
                If HasPlaybackOffset Then
                    progress = position + ChunkStart
                    progress = CInt(progress / _totalLength * _progressScale)
                    If progress <= 100 AndAlso progress > pbarProgress.Value Then
                        pbarProgress.Value = progress
                        lblCounter.Text = pbarProgress.Value.ToString() & ResourceStrings.StringLookup.GetString(24038)
                        Return
                    End If
                Else
                    progress = CInt(position / _totalLength * _progressScale)
                    If progress <= 100 AndAlso progress > pbarProgress.Value Then
                        pbarProgress.Value = progress
                        lblCounter.Text = pbarProgress.Value.ToString() & ResourceStrings.StringLookup.GetString(24038)
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same calculation as UpdateProgress, but driven by the last stored speech event. It does
    ''' nothing until an event has been recorded.
    ''' </summary>
    Private Sub UpdateProgressFromEvent()
        Dim progress As Integer
        progress = 0
        If IsNothing(_lastSpeakEvent) Then
            Return
        End If
        Try
            If HasPlaybackOffset Then
                progress = _lastSpeakEvent.Position + ChunkStart
                progress = CInt(progress / _totalLength * _progressScale)
                If progress <= 100 AndAlso progress > pbarProgress.Value Then
                    pbarProgress.Value = progress
                    lblCounter.Text = pbarProgress.Value.ToString() & ResourceStrings.StringLookup.GetString(24038)
                    Return
                End If
            Else
                progress = CInt(_lastSpeakEvent.Position / _totalLength * _progressScale)
                If progress <= 100 AndAlso progress > pbarProgress.Value Then
                    pbarProgress.Value = progress
                    lblCounter.Text = pbarProgress.Value.ToString() & ResourceStrings.StringLookup.GetString(24038)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread when needed, then selects the range and focuses the editor so that
    ''' the selection shows.
    ''' </summary>
    Private Sub SelectText(selStart As Integer, selLength As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New IndexPairHandler(AddressOf SelectText), New Object() {selStart, selLength})
            Return
        End If
        txControlEditor.Select(selStart, selLength)
        txControlEditor.Focus()
    End Sub

    ''' <summary>
    ''' Only raises the bar. A value below the current one is ignored, so out-of-order progress
    ''' reports cannot move it back.
    ''' </summary>
    Private Sub SetProgress(value As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New IndexHandler(AddressOf SetProgress), New Object() {value})
            Return
        End If
        If value > pbarProgress.Value Then
            pbarProgress.Value = value
            lblCounter.Text = pbarProgress.Value.ToString() & ResourceStrings.StringLookup.GetString(24038)
        End If
    End Sub

    ''' <summary>
    ''' Three modes. testSpeak only disables the voice dialog buttons. speak sets up playback
    ''' controls. Otherwise the conversion controls are set up and the output file is recorded in
    ''' the list row. The bar is reset only on a fresh start: no playback offset, not stopped, not
    ''' resuming from the start.
    ''' </summary>
    Private Sub StartSpeakingUi()
        If Not testSpeak Then
            If speak Then
                tstrpbSpeakOption.Visible = False
                tstrpPause.Visible = True
                tstrpbStop.Enabled = True
                mnuPause.Enabled = True
                mnuStop.Enabled = True
                RaiseEvent SpeakStartedEvt(True)
                If Not HasPlaybackOffset AndAlso Not IsPlaybackStopped AndAlso Not IsNextSelectionChunk Then
                    Me.Refresh()
                    _progressScale = 100
                    lblCounter.Visible = True
                    pbarProgress.Value = 0
                    pbarProgress.Visible = True
                    lblCounter.Text = ResourceStrings.StringLookup.GetString(24046)
                    _isProgressPending = False
                End If
                tstrpbConvertToAudio.Enabled = False
                ShowStatusText(Strings2.Message179() & ResourceStrings.StringLookup.GetString(24054) & lblTitle.Text)
            Else
                tstrpbConvertToAudio.Visible = False
                tstrpPause.Visible = False
                tstrpbStop.Enabled = True
                RaiseEvent SpeakStartedEvt(True)
                ' A single output uses convertToFileName. With several outputs, the first is shown
                ' in column 4 and the full list is stored with Split.
                If _outputFiles Is Nothing OrElse _outputFiles.Count = 0 Then
                    lvwOpenedFileList.Items(_currentFileIndex).SubItems(4).Text = Path.GetFileName(convertToFileName)
                    UpdateListItem(_currentFileIndex)
                    UpdateListItemData(ConvertStatus.Converted, "", convertToFileName, False, False, Nothing, Nothing)
                Else
                    lvwOpenedFileList.Items(_currentFileIndex).SubItems(4).Text = Path.GetFileName(_outputFiles(0))
                    UpdateListItem(_currentFileIndex)
                    UpdateListItemData(ConvertStatus.Converted, "", _outputFiles(0), False, False, Nothing, Nothing)
                    UpdateListItemData(ConvertStatus.Split, "", "", False, False, Nothing, _outputFiles)
                End If
                mnuPause.Enabled = False
                mnuStop.Enabled = True
                tstrpbSpeakOption.Enabled = False
                ShowStatusText(Strings2.Message175() & ResourceStrings.StringLookup.GetString(196) & settings.outputFormat & ResourceStrings.StringLookup.GetString(24054) & convertToFileName)
                If Not HasPlaybackOffset Then
                    Me.Refresh()
                    _progressScale = 100
                    lblCounter.Visible = True
                    pbarProgress.Value = 0
                    pbarProgress.Visible = True
                    lblCounter.Text = ResourceStrings.StringLookup.GetString(24046)
                    ' For this format the bar stops at 75 while speech is rendered, which leaves
                    ' the rest of the range for whatever follows.
                    If settings.outputFormat.Equals(ResourceStrings.StringLookup.GetString(9958), StringComparison.CurrentCultureIgnoreCase) Then
                        _progressScale = 75
                    End If
                End If
            End If
            ' The editor stays read-only and the menus stay disabled until ResetAfterSpeak turns
            ' them back on.
            txControlEditor.EditMode = TXTextControl.EditMode.ReadOnly
            SetEditingEnabled(False)
        Else
            _voiceDialog.btnTest.Enabled = False
            _voiceDialog.btnRestoreDefault.Enabled = False
        End If
    End Sub

    Private Sub StartSpeaking()
        ' For an unregistered start the UI setup is marshalled onto the form's thread through
        ' Invoke. Otherwise it runs on the caller's thread.
        If _isUnregisteredStart And Not textSpeakerLicensor.IsRegistered() Then
            Dim callback As New RetryCallback(AddressOf StartSpeakingUi)
            Me.Invoke(callback)
        Else
            StartSpeakingUi()
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to idle after playback or conversion. It closes any open dialogs, deletes
    ''' temporary parts, resets session flags and puts the caret back at SelectionStart. Then,
    ''' unless skipNext or _keepState is set, it moves to the next queued file when auto-speak or
    ''' batch conversion is active.
    ''' </summary>
    Private Sub ResetAfterSpeak(Optional skipNext As Boolean = False)
        _isIdle = True
        start = False
        SetEditingEnabled(True)
        tstrpbConvertToAudio.Enabled = True
        tstrpbSpeakOption.Enabled = True
        tstrpbSpeakCurrentFile.Enabled = True
        tstrpbSpeakCurrentPosition.Enabled = True
        tstrpbSpeakHighlightedText.Enabled = True
        RefreshFileState()
        pbarProgress.Visible = False
        lblCounter.Visible = False
        ' Clears the shared resume offset so the next run starts from the beginning and does not
        ' continue the old position.
        AppState.SpeechSession.ResumeOffset = 0
        IsResumed = False
        ShowStatusText(Strings2.Message178())
        If Not IsNothing(_conversionAgainDialog) Then
            Activate()
            _conversionAgainDialog.Dispose()
            _conversionAgainDialog = Nothing
        End If
        If Not IsNothing(_stopConversionDialog) Then
            Activate()
            _stopConversionDialog.Dispose()
            _stopConversionDialog = Nothing
        End If
        If Not IsNothing(messageBoxDlg) Then
            Activate()
            messageBoxDlg.Dispose()
            messageBoxDlg = Nothing
        End If
        TempAudioPath = String.Empty
        If TempFiles IsNot Nothing Then
            DeleteFiles(TempFiles.ToArray())
            TempFiles.Clear()
        End If
        Me.Refresh()
        testSpeak = False
        processInitiated = ProcessInit.Main
        _queueIndex = 0
        _conversionReady = True
        ' During initialization stopped keeps its current value.
        If Not _isInitializing Then
            stopped = False
        End If
        UpdateEditorState()
        txControlEditor.Focus()
        txControlEditor.Select(SelectionStart, 0)
        If skipNext Then
            Return
        End If
        ' ProcessNextFile(-1) makes a chain in which each finished file starts the next. Clearing
        ' _autoSpeak and _audioConvertMode beforehand, as a cancelled FinishConversion does, ends
        ' the chain.
        If (_autoSpeak Or _audioConvertMode) And Not _keepState Then
            ProcessNextFile(-1)
        End If
    End Sub

    ''' <summary>
    ''' Puts the toolbar back into the idle playback state and raises SpeakStartedEvt(False) so that
    ''' listeners learn speaking has ended.
    ''' </summary>
    Private Sub ShowPlayControls()
        tstrpPause.Visible = False
        tstrpbSpeakOption.Visible = True
        tstrpbStop.Enabled = False
        mnuPause.Text = Strings2.Message149()
        mnuPause.Enabled = False
        mnuStop.Enabled = False
        RaiseEvent SpeakStartedEvt(False)
    End Sub

    ''' <summary>
    ''' Idle state for conversion: the convert button is shown again and pause and stop are
    ''' disabled.
    ''' </summary>
    Private Sub ShowConvertControls()
        mnuPause.Text = Strings2.Message149()
        mnuPause.Enabled = False
        mnuStop.Enabled = False
        tstrpPause.Visible = False
        tstrpbConvertToAudio.Visible = True
        tstrpbStop.Enabled = False
        RaiseEvent SpeakStartedEvt(False)
    End Sub

    ''' <summary>
    ''' Called when rendering ends. On cancel, the temporary parts, if any, are deleted. The format
    ''' that matches the resource string only builds the MP3
    ''' converter here and leaves the UI reset to later code. Every other format joins the parts on
    ''' a background thread and finishes here.
    ''' </summary>
    Private Sub FinishConversion(Optional cancelled As Boolean = False)
        If cancelled Then
            If TempFiles IsNot Nothing Then DeleteFiles(TempFiles.ToArray())
            ShowConvertControls()
            ' Both flags are cleared before ResetAfterSpeak so that a cancelled run does not move
            ' on to the next file.
            _autoSpeak = False
            _audioConvertMode = False
            ResetAfterSpeak(False)
            Return
        End If
        If settings.outputFormat.Equals(ResourceStrings.StringLookup.GetString(9958), StringComparison.CurrentCultureIgnoreCase) Then
            CreateMp3Converter()
            waveComplete = False
        Else
            _isJoining = True
            _conversionThread = New Thread(New ParameterizedThreadStart(AddressOf JoinWaveFilesWorker))
            _conversionThread.Name = ResourceStrings.StringLookup.GetString(24062)
            _conversionThread.IsBackground = True
            _conversionThread.Start(SourceFilePath)
            ' Keeps the UI responsive while the worker runs. Tagging and reset wait until
            ' _isJoining drops, so the tags are written to the finished file.
            Do
                Application.DoEvents()
            Loop While _isJoining
            WriteAudioTags(SourceFilePath)
            ShowConvertControls()
            ResetAfterSpeak(False)
        End If
    End Sub

    ''' <summary>
    ''' Retries opening SourceFilePath every 100 ms until it succeeds, which shows the writer has
    ''' released it. waveComplete is set only on success. A missing file or folder, or a path that
    ''' can't be opened, ends the loop at once.
    ''' </summary>
    Private Sub WaitForWaveFile()
        Do While True
            Try
                File.OpenRead(SourceFilePath).Close()
                waveComplete = True
            Catch ex As FileNotFoundException
            Catch ex As DirectoryNotFoundException
            Catch ex As UnauthorizedAccessException
            Catch ex As ArgumentException
            Catch ex As Exception
                Thread.Sleep(100)
                Continue Do
            End Try
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' As WaitForWaveFile: a missing file or folder, an empty path or one that can't be opened ends
    ''' the loop at once without setting waveComplete. Only other errors, such as a sharing
    ''' violation, cause a retry after 100 ms.
    ''' </summary>
    Private Sub WaitForConvertedFile()
        Do While True
            Try
                File.OpenRead(TempAudioPath).Close()
                waveComplete = True
            Catch ex As FileNotFoundException
            Catch ex As DirectoryNotFoundException
            Catch ex As UnauthorizedAccessException
            Catch ex As ArgumentException
            Catch ex As Exception
                Thread.Sleep(100)
                Continue Do
            End Try
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Builds the encoder settings from the audio dialog. Channel and quality are matched
    ''' case-insensitively against resource strings, and an unmatched choice leaves that field at
    ''' its starting value. A single existing SourceFilePath is encoded only when there are no
    ''' temporary parts. Otherwise the parts list is passed with an empty source. If neither case
    ''' applies, _mp3Converter is left unchanged.
    ''' </summary>
    Private Sub CreateMp3Converter()
        Dim mp3Props As Mp3property = Nothing
        mp3Props.frequency = CInt(audioDialog.cbxFreq.SelectedItem.ToString())
        mp3Props.bitRate = CInt(audioDialog.cbxBitrate.SelectedItem.ToString())
        If audioDialog.cbxChannel.SelectedItem.ToString().Equals(ResourceStrings.StringLookup.GetString(1310), StringComparison.CurrentCultureIgnoreCase) Then
            mp3Props.channelMode = DSMP3Encoder.MP3_MODE.MONO
        ElseIf audioDialog.cbxChannel.SelectedItem.ToString().Equals(ResourceStrings.StringLookup.GetString(1322), StringComparison.CurrentCultureIgnoreCase) Then
            mp3Props.channelMode = DSMP3Encoder.MP3_MODE.STEREO
        ElseIf audioDialog.cbxChannel.SelectedItem.ToString().Equals(ResourceStrings.StringLookup.GetString(9978), StringComparison.CurrentCultureIgnoreCase) Then
            mp3Props.channelMode = DSMP3Encoder.MP3_MODE.JOINT_STEREO
        End If
        If audioDialog.cbxQuality.SelectedItem.ToString().Equals(ResourceStrings.StringLookup.GetString(24098), StringComparison.CurrentCultureIgnoreCase) Then
            mp3Props.preset = DSMP3Encoder.MP3_QUALITY_PRESET.LQP_NORMAL_QUALITY
        ElseIf audioDialog.cbxQuality.SelectedItem.ToString().Equals(ResourceStrings.StringLookup.GetString(24164), StringComparison.CurrentCultureIgnoreCase) Then
            mp3Props.preset = DSMP3Encoder.MP3_QUALITY_PRESET.LQP_HIGH_QUALITY
        ElseIf audioDialog.cbxQuality.SelectedItem.ToString().Equals(ResourceStrings.StringLookup.GetString(24226), StringComparison.CurrentCultureIgnoreCase) Then
            mp3Props.preset = DSMP3Encoder.MP3_QUALITY_PRESET.LQP_VERYHIGH_QUALITY
        ElseIf audioDialog.cbxQuality.SelectedItem.ToString().Equals(ResourceStrings.StringLookup.GetString(24284), StringComparison.CurrentCultureIgnoreCase) Then
            mp3Props.preset = DSMP3Encoder.MP3_QUALITY_PRESET.LQP_CD
        End If
        If File.Exists(SourceFilePath) AndAlso (TempFiles Is Nothing OrElse TempFiles.Count = 0) Then
            ' Background music is passed on only when the setting is on and the chosen file
            ' exists. Otherwise an empty path is given.
            If settings.shouldBackMusic AndAlso File.Exists(audioDialog.tbxBackMusic.Text) Then
                _mp3Converter = New ConvertToMp3(SourceFilePath, audioDialog.tbxBackMusic.Text, convertToFileName, mp3Props, Nothing)
            Else
                _mp3Converter = New ConvertToMp3(SourceFilePath, "", convertToFileName, mp3Props, Nothing)
            End If
        ElseIf TempFiles IsNot Nothing AndAlso TempFiles.Count > 0 Then
            If settings.shouldBackMusic AndAlso File.Exists(audioDialog.tbxBackMusic.Text) Then
                _mp3Converter = New ConvertToMp3(String.Empty, audioDialog.tbxBackMusic.Text, convertToFileName, mp3Props, TempFiles)
            Else
                _mp3Converter = New ConvertToMp3(String.Empty, "", convertToFileName, mp3Props, TempFiles)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles every command that could start or change work while speaking or converting.
    ''' Page-change updates are detached while disabled, so the page label stays hidden and is not
    ''' refreshed.
    ''' </summary>
    Private Sub SetEditingEnabled(enabled As Boolean)
        mnuSpeakCurrentFile.Enabled = enabled
        mnuConvertCurrentFile.Enabled = enabled
        mnuSpeakFromCursor.Enabled = enabled
        mnuReplace.Enabled = enabled
        lblPageNo.Visible = enabled
        If enabled Then
            RemoveHandler txControlEditor.PageChanged, AddressOf UpdatePageStatus
            AddHandler txControlEditor.PageChanged, AddressOf UpdatePageStatus
        Else
            RemoveHandler txControlEditor.PageChanged, AddressOf UpdatePageStatus
        End If
        mnuSpeakSelectedText.Enabled = enabled
        If enabled Then
            ' Even when enabled, speaking the selection is allowed only if the selection has both
            ' a length and text.
            If Not (txControlEditor.Selection.Length = 0) And Not String.IsNullOrEmpty(txControlEditor.Selection.Text) Then
                mnuSpeakSelectedText.Enabled = enabled
            Else
                mnuSpeakSelectedText.Enabled = False
            End If
        End If
        If enabled Then
            ' The convert submenu is emptied while disabled, so it cannot be opened, and it is
            ' rebuilt with the MP3 and WAV items when enabled.
            mnuConvertToAudio.DropDownItems.Clear()
            mnuConvertToAudio.DropDownItems.AddRange(New ToolStripItem() {mnuConvertToMp3, mnuConvertToWav})
        Else
            mnuConvertToAudio.DropDownItems.Clear()
        End If
        mnuConvertToAudio.Enabled = enabled
        If enabled Then
            txControlEditor.ButtonBar = buttonBar
            UpdateMenuState()
        Else
            txControlEditor.ButtonBar = Nothing
            mnuSpeakSelectedFiles.Enabled = enabled
            mnuConvertSelectedFiles.Enabled = enabled
            mnuConvertAllToAudio.Enabled = enabled
            mnuConvertAllToAudio.DropDownItems.Clear()
        End If
        mnuQuickStart.Enabled = enabled
        mnuEnterSerialNumber.Enabled = enabled
        tstrpbActivate.Enabled = enabled
        mnuCheckForUpgrade.Enabled = enabled
        mnuSpeakHighlightedText.Enabled = enabled
        mnuConvertHighlightedText.Enabled = enabled
        ' Undo and redo are always disabled here, whatever the value of enabled.
        tstrpbUndo.Enabled = False
        cmnuUndo.Enabled = False
        mnuUndo.Enabled = False
        tstrpbRedo.Enabled = False
        cmnuRedo.Enabled = False
        mnuRedo.Enabled = False
        cmnuSpeak.Enabled = enabled
        cmnuConvertToAudio.Enabled = enabled
        cmnuClose.Enabled = enabled
        cmnuCloseAll.Enabled = enabled
        cmnuPlayTool.Enabled = enabled
        mnuSelectAll.Enabled = enabled
        mnuPaste.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Mode 0 records the length of the pitch markup built around settings.pitch. For example, a
    ''' pitch of 10 adds two characters to the lengths of the two surrounding strings. Any other
    ''' mode sets the length to zero, so no prefix is subtracted.
    ''' </summary>
    Private Sub ComputePitchPrefix(Optional mode As Integer = 0)
        If mode = 0 Then
            Dim prefix As String = ResourceStrings.StringLookup.GetString(10726) & settings.pitch.ToString() & ResourceStrings.StringLookup.GetString(13444)
            PrefixLength = prefix.Length
        Else
            PrefixLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Clears the output file name of the first row whose source path matches _currentFilePath and
    ''' whose title column matches lblTitle. Both comparisons ignore case, and the loop stops at the
    ''' first match.
    ''' </summary>
    Private Sub ClearCurrentFileStatus()
        Dim store As DataStore
        For index As Integer = 0 To lvwOpenedFileList.Items.Count - 1
            store = CType(lvwOpenedFileList.Items(index).Tag, DataStore)
            If store.SourceFile.Equals(_currentFilePath, StringComparison.CurrentCultureIgnoreCase) And lvwOpenedFileList.Items(index).SubItems(1).Text.Equals(lblTitle.Text, StringComparison.CurrentCultureIgnoreCase) Then
                lvwOpenedFileList.Items(index).SubItems(4).Text = ""
                UpdateListItem(index)
                UpdateListItemData(ConvertStatus.Converted, "", "", False, False, Nothing, Nothing)
                Exit For
            End If
        Next
    End Sub
End Class
