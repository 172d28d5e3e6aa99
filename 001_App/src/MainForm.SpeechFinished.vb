Imports System.IO
Imports System.Threading
Imports Chant.Shared

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private _speakThread As Thread
    Private _isSpeaking As Boolean
    Private _clickedColumn As ColumnHeader
    Private _sortDescending As Boolean
    Private _selectionLocked As Boolean
    Public mP3conversionComplete As Boolean

    Private _workerThread As Thread

    Private _idleHandlerRegistered As Boolean

    ''' <summary>
    ''' Runs when a speaking or conversion run ends. When called off the UI thread, it re-invokes
    ''' itself on the UI thread and returns, so the body below always runs there. Test speech only
    ''' re-enables the voice dialog buttons. A spoken run hands off to ScheduleFinish. A conversion
    ''' either queues the next chunk, finishes and cleans up, or deletes its partial output if it
    ''' was stopped. Afterwards a pending _keepState can start a worker thread.
    ''' </summary>
    Private Sub OnSpeechProcessEnded()

        If Me.InvokeRequired Then
            Me.Invoke(New ExitHandler(AddressOf OnSpeechProcessEnded))
            Return
        End If

        Try

            Console.WriteLine(ResourceStrings.StringLookup.GetString(32130) & DateTime.Now.TimeOfDay.ToString)

            OnDebugMessage(ResourceStrings.StringLookup.GetString(32156))
            Cursor.Current = Cursors.WaitCursor
            ' OnConvertHighlightedTextClick ignores clicks while _isLoaded is False. The Finally block sets it back
            ' to True on every path through the Try.
            _isLoaded = False
            ' Each removal takes index 0, so the remaining entries shift down and removing index 0
            ' resourceCount times empties the list. For example, a count of 3 gives three removals
            ' at index 0. A count of 0 removes nothing.
            Dim resourceCount As Integer = GetSpeechEngine().GetResourceCount(ChantSpeechResource.TTS_SESSION, 0)
            If resourceCount > 0 Then
                For i As Integer = 0 To (resourceCount - 1)
                    GetSpeechEngine().RemoveResource(ChantSpeechResource.TTS_SESSION, 0)
                Next
            End If
            If _resetVoiceOnError = True Then
                _isInitializing = False
            End If
            Me.Cursor = Cursors.Default
            ' Starts False and is set once below. It then drives both the _aborted copy and the
            ' cleanup-or-continue choice for conversions.
            Dim cancelled As Boolean = False

            txControlEditor.EditMode = TXTextControl.EditMode.ReadAndSelect

            Me.GetSpeechEngine().RegisterCallback(ChantCallback.AudioStart)

            If Not testSpeak Then
                OnDebugMessage(ResourceStrings.StringLookup.GetString(32182))
                ' Not binds to start alone, so the flag is True only when start is False and
                ' HasSyntaxError was False. For example, start False with HasSyntaxError True
                ' gives False. HasSyntaxError is then cleared, so it affects only this one pass.
                If Not start And HasSyntaxError = False Then cancelled = True Else cancelled = False

                HasSyntaxError = False

                ' A stopped run counts as finished, so the RebuildFileIndex check further down
                ' fires for it.
                If stopped = True Then
                    IsLastChunk = True
                End If

                If speak = True Then
                    _aborted = cancelled

                    ' For an unregistered start, ScheduleFinish runs on a background STA thread
                    ' and the after-stop dialog thread is started right here. Otherwise
                    ' ScheduleFinish runs synchronously on the UI thread before the speaking state
                    ' is cleared.
                    If _isUnregisteredStart = True And textSpeakerLicensor.IsRegistered() = False Then
                        Dim readLicencesThread As New Thread(AddressOf ScheduleFinish)
                        readLicencesThread.IsBackground = True
                        readLicencesThread.SetApartmentState(ApartmentState.STA)
                        readLicencesThread.Name = ResourceStrings.StringLookup.GetString(32220)
                        readLicencesThread.Start()

                        _isSpeaking = False
                        _speakThread = Nothing
                        ' Clearing the pending flag here means the check below cannot start a
                        ' second dialog thread on this path.
                        _pendingDialogOpen = False

                        If Not String.IsNullOrEmpty(callDialogAfterStop) Then
                            Dim openDialogThread As New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf OpenDialogAfterStop))
                            openDialogThread.IsBackground = True
                            openDialogThread.SetApartmentState(System.Threading.ApartmentState.STA)
                            openDialogThread.Name = ResourceStrings.StringLookup.GetString(32046)
                            openDialogThread.Start(callDialogAfterStop)
                        End If
                    Else
                        ScheduleFinish()

                        _isSpeaking = False
                        _speakThread = Nothing
                    End If

                    ' Reset on every spoken finish so the next run starts without the
                    ' unregistered-start handling.
                    _isUnregisteredStart = False

                    ' On the registered path, the after-stop dialog opens only if a request was
                    ' left pending.
                    If _pendingDialogOpen = True Then
                        _pendingDialogOpen = False

                        If Not String.IsNullOrEmpty(callDialogAfterStop) Then
                            Dim openDialogThread As New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf OpenDialogAfterStop))
                            openDialogThread.IsBackground = True
                            openDialogThread.SetApartmentState(System.Threading.ApartmentState.STA)
                            openDialogThread.Name = ResourceStrings.StringLookup.GetString(32046)
                            openDialogThread.Start(callDialogAfterStop)
                        End If
                    End If
                Else
                    If Not testSpeak Then
                        OnDebugMessage(ResourceStrings.StringLookup.GetString(32252))
                        ' A run that was not stopped either continues with the next chunk or
                        ' completes. A stopped run goes to the Else branch, which deletes its
                        ' output.
                        If stopped = False Then
                            OnDebugMessage(ResourceStrings.StringLookup.GetString(32284))
                            mP3conversionComplete = False
                            ' More chunks remain only while IsLastChunk is False and the
                            ' cancel flag is False. BeginInvoke queues SpeakChunkSafely with
                            ' TextUpToSelection to run after this handler returns, rather than
                            ' nesting inside it.
                            If IsLastChunk = False And cancelled = False Then
                                If speak = False Then
                                    _isIdle = True
                                    start = False
                                    OnDebugMessage(ResourceStrings.StringLookup.GetString(32316))
                                    Me.BeginInvoke(New DialogInvokeDelegate(AddressOf SpeakChunkSafely), New Object() {TextUpToSelection})
                                End If
                            Else
                                ' Final chunk: the run is marked done and the temporary audio
                                ' path, when set, is recorded in TempFiles before FinishConversion
                                ' receives the cancel flag.
                                _isSpeaking = False
                                _speakThread = Nothing

                                IsLastChunk = True

                                ' TempFiles is created lazily the first time a path must be
                                ' recorded.
                                If TempFiles Is Nothing Then
                                    TempFiles = New List(Of String)
                                End If

                                If Not String.IsNullOrEmpty(TempAudioPath) Then
                                    TempFiles.Add(TempAudioPath)
                                End If

                                FinishConversion(cancelled)

                                ' When the cancel flag is set, voices are reloaded and the
                                ' output file, source file and output folder are deleted. Each
                                ' deletion sits in its own Try, so a failure in one does not skip
                                ' the others. The folder is deleted recursively.
                                If cancelled = True Then
                                    InitializeVoices()
                                    Try
                                        If System.IO.File.Exists(convertToFileName) Then
                                            System.IO.File.Delete(convertToFileName)
                                        End If
                                    Catch ex As Exception

                                    End Try

                                    Try
                                        If System.IO.File.Exists(SourceFilePath) Then
                                            System.IO.File.Delete(SourceFilePath)
                                        End If
                                    Catch ex As Exception

                                    End Try

                                    Try
                                        If System.IO.Directory.Exists(OutputFolder) Then
                                            System.IO.Directory.Delete(OutputFolder, True)
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        Else
                            ' Stopped conversion: the status text is shown and the display
                            ' refreshed, then the same three deletions run. After that the convert
                            ' controls are restored and the post-speak reset runs with False.
                            _isSpeaking = False
                            _speakThread = Nothing

                            ShowStatusText(App.Resources2.Strings2.Message174())
                            Refresh()
                            ClearCurrentFileStatus()

                            Try
                                If System.IO.File.Exists(convertToFileName) Then
                                    System.IO.File.Delete(convertToFileName)
                                End If
                            Catch ex As Exception

                            End Try

                            Try
                                If System.IO.File.Exists(SourceFilePath) Then
                                    System.IO.File.Delete(SourceFilePath)
                                End If
                            Catch ex As Exception

                            End Try

                            Try
                                If System.IO.Directory.Exists(OutputFolder) Then
                                    System.IO.Directory.Delete(OutputFolder, True)
                                End If
                            Catch ex As Exception

                            End Try
                            ShowConvertControls()
                            ResetAfterSpeak(False)
                        End If

                        ' Reached after both the stopped and the continuing or finished paths. The
                        ' file index is rebuilt only once IsLastChunk is True.
                        If IsLastChunk = True Then
                            RebuildFileIndex()
                        End If

                        ' Any conversion outcome, whether continued, finished or stopped, opens
                        ' the after-stop dialog on its own background STA thread whenever
                        ' callDialogAfterStop is set.
                        If Not String.IsNullOrEmpty(callDialogAfterStop) Then
                            Dim openDialogThread As New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf OpenDialogAfterStop))
                            openDialogThread.IsBackground = True
                            openDialogThread.SetApartmentState(System.Threading.ApartmentState.STA)
                            openDialogThread.Name = ResourceStrings.StringLookup.GetString(32046)
                            openDialogThread.Start(callDialogAfterStop)
                        End If
                    End If
                End If
            Else
                ' Test speech from the voice dialog: its test and restore buttons come back, and
                ' nothing is deleted.
                _voiceDialog.btnTest.Enabled = True
                _voiceDialog.btnRestoreDefault.Enabled = True
                ResetAfterSpeak(False)
            End If

            ' Only a conversion that was not stopped honours _keepState. It is cleared first so it
            ' fires once. _useFormattedText chooses the worker: OnConvertHighlightedTextClick sets it True, which
            ' routes selected-text conversions to CleanupAndReconvert.
            If _keepState = True And speak = False And stopped = False Then
                _keepState = False

                If _useFormattedText = True Then
                    _workerThread = New Thread(AddressOf CleanupAndReconvert)
                    _workerThread.IsBackground = True
                    _workerThread.SetApartmentState(ApartmentState.STA)
                    _workerThread.Name = ResourceStrings.StringLookup.GetString(29556)
                    _workerThread.Start()
                Else
                    _workerThread = New System.Threading.Thread(New ThreadStart(AddressOf CleanupAndRetry))
                    _workerThread.IsBackground = True
                    _workerThread.SetApartmentState(ApartmentState.STA)
                    _workerThread.Name = ResourceStrings.StringLookup.GetString(32370)
                    _workerThread.Start()
                End If
            End If
        Catch ex As Exception
        Finally
            ' The Finally block restores the default cursor and _isLoaded on every path through
            ' the Try.
            Cursor.Current = Cursors.Default
            _isLoaded = True
        End Try
    End Sub

    ''' <summary>
    ''' Makes up to 11 passes (0 to 10) with no delay between them. A successful delete is confirmed
    ''' on the next pass, when File.Exists is False and the loop exits. If Delete throws, an
    ''' external process is started hidden. Its arguments are built from the path and a fresh temp
    ''' file name. The loop waits for that process, then deletes the temp file before the next pass.
    ''' </summary>
    Private Sub DeleteFileWithRetry(filePath As String)
        For i As Integer = 0 To 10 Step 1
            Try
                If File.Exists(filePath) Then
                    File.Delete(filePath)
                Else
                    Exit For
                End If

            Catch excc As Exception
                Try
                    Dim move As New System.Diagnostics.Process
                    Dim psi As New System.Diagnostics.ProcessStartInfo
                    psi.FileName = ResourceStrings.StringLookup.GetString(32446)
                    Dim tempFile As String = Path.GetTempFileName
                    psi.Arguments = ResourceStrings.StringLookup.GetString(10760) & filePath & ResourceStrings.StringLookup.GetString(30668) & tempFile & ResourceStrings.StringLookup.GetString(10760)
                    psi.UseShellExecute = False
                    psi.WindowStyle = ProcessWindowStyle.Hidden
                    psi.CreateNoWindow = True
                    psi.ErrorDialog = False
                    move.StartInfo = psi
                    move.Start()
                    move.WaitForExit()

                    Try
                        If File.Exists(tempFile) Then
                            File.Delete(tempFile)
                        End If
                    Catch ex6 As Exception

                    End Try
                Catch ex As Exception

                End Try
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Updates the label only while no run is active. It shows the current page number and the
    ''' total page count of the editor. Any exception leaves the previous label text as it was.
    ''' </summary>
    Private Sub UpdatePageStatus(sender As Object, e As System.EventArgs)
        Try
            If Me.start = False Then
                Dim tXTextControlPageCollection As TXTextControl.PageCollection = txControlEditor.GetPages()
                Me.lblPageNo.Text = App.Resources2.Strings2.Message157() & ResourceStrings.StringLookup.GetString(196) & tXTextControlPageCollection.GetItem().Number.ToString() & ResourceStrings.StringLookup.GetString(3640) & tXTextControlPageCollection.Count.ToString()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The guards run in order, and any failure ends the click. These are: busy (_isLoaded False),
    ''' no voices, a True result from StopSpeakHotKey, the text limit, output settings, and
    ''' selection mode 2. The feature check comes last. Only then is selected text converted.
    ''' </summary>
    Private Sub OnConvertHighlightedTextClick(sender As Object, e As System.EventArgs) Handles cmnuConvertHighlightedTxt.Click
        If _isLoaded = False Then
            Return
        End If
        If Me.InvokeRequired Then
            ' Re-enters on the UI thread with Nothing arguments, which the handler body never
            ' reads.
            Me.Invoke(New ClickHandler(AddressOf OnConvertHighlightedTextClick), Nothing, Nothing)
        Else
            If cboSpeakingVoice.Items.Count = 0 Then
                ShowNoVoicesWarning()
                Exit Sub
            End If
            If StopSpeakHotKey(ResourceStrings.StringLookup.GetString(26306)) = True Then
                Exit Sub
            End If
            If IsTextValid(txControlEditor.Text, ResourceStrings.StringLookup.GetString(22364)) = False Then
                Exit Sub
            End If
            If ValidateOutputSettings(Nothing) = False Then
                Exit Sub
            End If
            _speakRequested = True
            If GetSelectionMode() = DialogResult.Cancel Then
                Exit Sub
            End If
            ' _speakRequested was set just above, so CanUseFeature is consulted on every click
            ' that gets this far.
            If _speakRequested = True Then
                If CanUseFeature() = False Then Exit Sub
            End If
            'Convert Selected Text To Speech
            _useFormattedText = True
            ' _useFormattedText True makes OnSpeechProcessEnded pick CleanupAndReconvert if _keepState
            ' is set. IsNextSelectionChunk False is set before ConvertText starts.
            IsNextSelectionChunk = False
            ConvertText()
        End If
    End Sub

    ''' <summary>
    ''' While idle, a non-empty selection is highlighted and an empty one is ignored. During a run,
    ''' the user is asked to stop it instead, and No leaves the run going.
    ''' </summary>
    Private Sub OnHighlightAreaClick(sender As Object, e As System.EventArgs) Handles cmnuHighlightArea.Click
        If Me.start = False Then
            If txControlEditor.Selection.Length > 0 Then
                HighlightSelection()
            End If
        Else
            RestoreMinimizedWindow()
            If (ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No) Then
                Exit Sub
            End If
            StopConversion(False)
        End If
    End Sub

    ''' <summary>
    ''' Builds the chunk list and starts speaking from chunk 0 with the heading and page index
    ''' reset. If BuildSpeechChunks yields no chunks, nothing is spoken.
    ''' </summary>
    Private Sub OnSpeakHighlightedTextClick(sender As Object, e As System.EventArgs) Handles cmnuSpeakHighlightedTxt.Click
        If cboSpeakingVoice.Items.Count = 0 Then
            ShowNoVoicesWarning()
            Exit Sub
        End If
        BuildSpeechChunks()

        CurrentHeading = String.Empty
        If SpeechChunks.Count > 0 Then
            SelectedChunkIndex = 0
            IsSpeakingSelection = True
            _selectionChunkOffset = 0
            IsNextSelectionChunk = False
            SpeakChunk()
        End If
    End Sub

    ''' <summary>
    ''' The toolbar button forwards to OnReminderClick with no sender or arguments.
    ''' </summary>
    Private Sub OnRemindersToolClick(sender As Object, e As System.EventArgs) Handles tstrpbReminders.Click
        OnReminderClick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The toolbar button toggles full-screen mode.
    ''' </summary>
    Private Sub OnFullScreenToolClick(sender As Object, e As System.EventArgs) Handles tstrpbFullScreen.Click
        ToggleFullScreen()
    End Sub

    ''' <summary>
    ''' The menu item shares the context-menu handler for speaking the selected text.
    ''' </summary>
    Private Sub OnSpeakHighlightedTextMenuClick(sender As Object, e As System.EventArgs) Handles mnuSpeakHighlightedText.Click
        OnSpeakHighlightedTextClick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The menu item shares the context-menu handler for converting the selected text, including
    ''' all of its guards.
    ''' </summary>
    Private Sub OnConvertHighlightedTextMenuClick(sender As Object, e As System.EventArgs) Handles mnuConvertHighlightedText.Click
        OnConvertHighlightedTextClick(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' The menu item shares the context-menu highlight handler, including the stop prompt during a
    ''' run.
    ''' </summary>
    Private Sub OnHighlightAreaMenuClick(sender As Object, e As System.EventArgs) Handles mnuHighlightArea.Click
        OnHighlightAreaClick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Each time the menu opens, both selected-text items are enabled only when HasSsmlMarkup
    ''' returns True. During a run, their previous enabled state is left as it was.
    ''' </summary>
    Private Sub UpdateHighlightMenuState(sender As Object, e As System.EventArgs) Handles mnuSpeak.DropDownOpening
        If Me.start = False Then
            If HasSsmlMarkup() = True Then
                Me.mnuSpeakHighlightedText.Enabled = True
                Me.mnuConvertHighlightedText.Enabled = True
            Else
                Me.mnuSpeakHighlightedText.Enabled = False
                Me.mnuConvertHighlightedText.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' While idle, an existing selection has its highlight removed with False. With no selection,
    ''' the placeholder at the caret is selected instead. During a run, the same stop prompt as the
    ''' highlight handler is shown.
    ''' </summary>
    Private Sub OnRemoveHighlightAreaClick(sender As Object, e As System.EventArgs) Handles cmnuRemoveHighlightArea.Click
        If Me.start = False Then
            If txControlEditor.Selection.Length > 0 Then
                RemoveHighlight(False)
            Else
                SelectMarkedPassageAtCaret()
            End If
        Else
            RestoreMinimizedWindow()
            If (ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No) Then
                Exit Sub
            End If
            StopConversion(False)
        End If
    End Sub

    ''' <summary>
    ''' The main menu item reuses the context-menu handler with no sender or arguments.
    ''' </summary>
    Private Sub OnRemoveHighlightAreaMenuClick(sender As Object, e As System.EventArgs) Handles mnuRemoveHighlightArea.Click
        OnRemoveHighlightAreaClick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Only the items at positions 0, 2 and 4 get their text reset each time the tray menu opens.
    ''' The others are left untouched, so the menu must keep that order.
    ''' </summary>
    Private Sub OnSystemTrayOpening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmnuSystemTray.Opening
        cmnuSystemTray.Items.Item(0).Text = App.Resources2.Strings2.Message215()
        cmnuSystemTray.Items.Item(2).Text = App.Resources2.Strings2.Message217()
        cmnuSystemTray.Items.Item(4).Text = App.Resources2.Strings2.Message216()
    End Sub

    ''' <summary>
    ''' When idle, the current tool button is disabled first, even though a click during a run or
    ''' pause is then ignored. The header image of column 0 doubles as a check-all toggle, and
    ''' OnItemChecked keeps that image in sync. Any other column sorts the list and moves the header
    ''' sort icon.
    ''' </summary>
    Private Sub OnColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwOpenedFileList.ColumnClick
        If start = False Then
            tmrWaitSpell.Enabled = False

        End If

        If start = True Or pause = 1 Then
            Exit Sub
        End If

        If e.Column = 0 Then
            ' Image 0 means all items are checked. A click then unchecks every item and shows
            ' image 1. Otherwise every item is checked and image 0 is shown.
            If lvwOpenedFileList.Columns.Item(0).ImageIndex = 0 Then
                lvwOpenedFileList.Columns.Item(0).ImageIndex = 1
                For i As Integer = 0 To lvwOpenedFileList.Items.Count - 1
                    lvwOpenedFileList.Items.Item(i).Checked = False
                Next
            Else
                lvwOpenedFileList.Columns.Item(0).ImageIndex = 0
                For i As Integer = 0 To lvwOpenedFileList.Items.Count - 1
                    lvwOpenedFileList.Items.Item(i).Checked = True
                Next
            End If
        Else
            Try
                If lvwOpenedFileList.Items.Count = 0 Then
                    Exit Sub
                End If

                _clickedColumn = lvwOpenedFileList.Columns.Item(e.Column)

                ' With no previous sort column, the direction is ascending. Clicking the same
                ' column again flips the direction, and a different column starts ascending. For
                ' example, clicking column 2 twice gives ascending, then descending.
                If _sortColumn Is Nothing Then
                    _sortDirection = SortOrder.Ascending
                Else
                    If _clickedColumn.Equals(_sortColumn) Then
                        If _sortDescending = True Then
                            _sortDirection = SortOrder.Ascending
                        Else
                            _sortDirection = SortOrder.Descending
                        End If
                    Else
                        _sortDirection = SortOrder.Ascending
                    End If
                    ' Column 0 never receives a sort icon, so only another previous column has its
                    ' icon cleared before the new one is set.
                    If _sortColumn.Index <> 0 Then
                        _sortColumnInfo = RemoveSortIcon(_sortColumn.Index)
                        Win32Items.SendMessage(lvwOpenedFileList.Handle.ToInt32, 4122, _sortColumn.Index, _sortColumnInfo)
                    End If
                End If

                _sortColumn = _clickedColumn

                If _sortDirection = SortOrder.Ascending Then
                    If Not e.Column = 0 Then
                        _sortColumnInfo = AssignSortIcon(2, 0)
                        Win32Items.SendMessage(lvwOpenedFileList.Handle.ToInt32, 4122, e.Column, _sortColumnInfo)
                    End If
                    _sortDescending = False
                Else
                    _sortDescending = True
                    If Not e.Column = 0 Then
                        _sortColumnInfo = AssignSortIcon(3, 0)
                        Win32Items.SendMessage(lvwOpenedFileList.Handle.ToInt32, 4122, e.Column, _sortColumnInfo)
                    End If
                End If

                ' A new comparer carries the column and direction, and assigning it before Sort
                ' determines the order used.
                lvwOpenedFileList.ListViewItemSorter = New ListViewItemComparer(e.Column, _sortDirection)

                lvwOpenedFileList.Sort()
                lvwOpenedFileList.Refresh()
            Catch ex5 As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Ignored during a run. Image 0 is shown only when every item is checked, so an empty list (0
    ''' of 0) also shows image 0. The selected-files menu items are enabled whenever at least one
    ''' item is checked.
    ''' </summary>
    Private Sub OnItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwOpenedFileList.ItemChecked
        If start = True Then Exit Sub
        If lvwOpenedFileList.CheckedItems.Count = lvwOpenedFileList.Items.Count Then
            lvwOpenedFileList.Columns.Item(0).ImageIndex = 0
        Else
            lvwOpenedFileList.Columns.Item(0).ImageIndex = 1
        End If
        If lvwOpenedFileList.CheckedItems.Count > 0 Then
            mnuSpeakSelectedFiles.Enabled = True
            mnuConvertSelectedFiles.Enabled = True
        Else
            mnuSpeakSelectedFiles.Enabled = False
            mnuConvertSelectedFiles.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Acts only while a run is active. Setting NewValue back to CurrentValue vetoes the check
    ''' change. With _confirmStopOnCheck set, the user is asked through StopProcess unless
    ''' doNotAskStopProcess is set, in which case actionStopProcess decides. A paused run asks
    ''' again, and any run not marked stopped by the end keeps the old check state.
    ''' </summary>
    Private Sub OnItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwOpenedFileList.ItemCheck
        Try
            If start = True Then
                If start = True Or pause = 1 Then
                    If _confirmStopOnCheck = True Then
                        If settings.doNotAskStopProcess = False Then

                            Dim stopProcess As New StopProcess()
                            ' The opacity drops to 0.01 while the stop dialog is shown and is
                            ' restored to 1 on both answers.
                            Me.SetFileDialogOpacity(0.01)
                            If stopProcess.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then
                                StopConversion(False)
                            Else
                                Me.SetFileDialogOpacity(1)
                                FocusEditorAtStart()
                                ' The previously selected index is reselected from a background
                                ' thread. SelectItemAt then marshals back with Invoke, so the
                                ' selection runs on the UI thread once it is free. An index of -1
                                ' skips this.
                                Dim selectedIndex As Integer = GetSelectedItemIndex()
                                If selectedIndex <> -1 Then
                                    Dim selectThread As New Thread(AddressOf SelectItemAt)
                                    selectThread.IsBackground = True
                                    selectThread.Start(selectedIndex)
                                End If
                                e.NewValue = e.CurrentValue
                                Exit Sub
                            End If
                            Me.SetFileDialogOpacity(1)
                        Else
                            If settings.actionStopProcess = True Then
                                StopConversion(False)
                            Else
                                e.NewValue = e.CurrentValue
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                If pause = 1 Then
                    Me.SetFileDialogOpacity(0.01)
                    RestoreMinimizedWindow()
                    If (ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No) Then
                        FocusEditorAtStart()
                        e.NewValue = e.CurrentValue
                        Exit Sub
                    Else
                        StopConversion(False)
                        Me.SetFileDialogOpacity(1)
                    End If
                End If

                ' Unless the run is marked stopped by this point, the check change is vetoed even
                ' after the prompts above.
                If start = True Then
                    If stopped = False Then
                        e.NewValue = e.CurrentValue
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Delete key closes the current document.
    ''' </summary>
    Private Sub OnFileListKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lvwOpenedFileList.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Delete Then
            CloseDocument()
        End If
    End Sub

    ''' <summary>
    ''' Right-clicks and clicks during a run or pause are ignored. An item must be selected and lie
    ''' under the pointer. The file is then opened from an Application.Idle callback rather than
    ''' inside this mouse event.
    ''' </summary>
    Private Sub OnFileListMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvwOpenedFileList.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then Exit Sub
        If start = True Or pause = 1 Then Exit Sub
        If lvwOpenedFileList.Items.Count > 0 And lvwOpenedFileList.SelectedItems.Count > 0 Then
            Dim p As Point = lvwOpenedFileList.PointToClient(New Point(e.X, e.Y))
            Dim clickedItem As ListViewItem = lvwOpenedFileList.GetItemAt(e.X, e.Y)
            If Not IsNothing(clickedItem) Then
                QueueIdleHandler(Me.lvwOpenedFileList, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread when needed. index must be a value that converts to Integer and lies
    ''' within the list. _selectionLocked is True only while the selection is set.
    ''' </summary>
    Private Sub SelectItemAt(index As Object)
        If Me.InvokeRequired Then
            Me.Invoke(New LanguageChangedHandler(AddressOf SelectItemAt), New Object() {index})
        Else
            _selectionLocked = True
            lvwOpenedFileList.Items.Item(CInt(index)).Selected = True
            _selectionLocked = False
        End If
    End Sub

    ''' <summary>
    ''' The flag stops duplicate subscriptions, so several mouse-ups before the next idle still open
    ''' the file only once.
    ''' </summary>
    Private Sub QueueIdleHandler(sender As Object, e As System.EventArgs) Handles lvwOpenedFileList.SelectedIndexChanged
        If _idleHandlerRegistered = False Then
            _idleHandlerRegistered = True
            AddHandler Application.Idle, AddressOf OnApplicationIdle
        End If
    End Sub

    ''' <summary>
    ''' The handler unsubscribes itself and clears the flag before opening the file, so each queued
    ''' request fires exactly once and a later click can queue again.
    ''' </summary>
    Private Sub OnApplicationIdle(sender As Object, e As System.EventArgs)
        _idleHandlerRegistered = False
        RemoveHandler Application.Idle, AddressOf OnApplicationIdle
        OpenSelectedFile()
    End Sub

End Class
