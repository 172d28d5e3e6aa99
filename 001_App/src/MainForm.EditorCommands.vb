Imports Chant.Shared
Imports App.Resources2

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Raised only for the duration of an Undo call and lowered right after. This lets text-change
    ''' handling tell undo-driven changes apart from typing; Redo does not raise it.
    ''' </summary>
    Private _ignoreTextChanges As Boolean

    ''' <summary>
    ''' Each gate returns on failure, in this order: form loaded, UI thread, at least one voice,
    ''' hot-key check, text selection check, feature check. Only when all pass does PreparetoPlay
    ''' run.
    ''' </summary>
    Private Sub SpeakEditorText(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSpeakCurrentFile.Click
        If _isLoaded = False Then Return
        If InvokeRequired Then
            ' Re-enters the same handler on the UI thread with null arguments. On that second pass
            ' InvokeRequired is False, so execution continues past this block.
            Invoke(New ClickHandler(AddressOf SpeakEditorText), New Object() {Nothing, Nothing})
            Return
        End If
        If Not cboSpeakingVoice.Items.Count > 0 Then
            ShowNoVoicesWarning()
            Return
        End If
        ' A True result means the hot-key handling has dealt with this click, so nothing further
        ' runs.
        If StopSpeakHotKey(ResourceStrings.StringLookup.GetString(26272)) = True Then Return 'Bug 7923

        If IsTextValid(txControlEditor.Text, ResourceStrings.StringLookup.GetString(22364)) = False Then Return

        If CanUseFeature() = False Then Return

        PreparetoPlay()
    End Sub

    ''' <summary>
    ''' Converts the current document. It uses the same gates as SpeakEditorText plus NoOutputPending
    ''' and the save-format check, then clears the batch flags and calls ConvertText.
    ''' </summary>
    Private Sub ConvertCurrentFileClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConvertCurrentFile.Click
        If _isLoaded = False Then Return
        If InvokeRequired Then
            Invoke(New ClickHandler(AddressOf ConvertCurrentFileClick), New Object() {Nothing, Nothing})
            Return
        End If
        If Not cboSpeakingVoice.Items.Count > 0 Then
            ShowNoVoicesWarning()
            Return
        End If

        If StopSpeakHotKey(ResourceStrings.StringLookup.GetString(26306)) = True Then Return

        If IsTextValid(txControlEditor.Text, ResourceStrings.StringLookup.GetString(22364)) = False Then Return

        ' A False result from NoOutputPending cancels the conversion before any state is changed.
        If NoOutputPending(Nothing) = False Then Return

        _speakRequested = True
        ' A result of 2 cancels. Any other value lets the conversion continue.
        If CheckSaveFormat() = DialogResult.Cancel Then Return
        If _speakRequested AndAlso Not CanUseFeature() Then Return
        ' Both flags are cleared so ConvertText starts a fresh run rather than inheriting an
        ' earlier abort or resume state.
        _useFormattedText = False
        IsNextSelectionChunk = False
        ConvertText()
    End Sub

    Private Sub SpeakSelectedTextClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSpeakSelectedText.Click
        ' Despite its name, this handler only forwards the main-menu click to SpeakSelection.
        SpeakSelection()
    End Sub

    Private Sub SpeakSelectedTextContextClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuSpeakSelectedTxt.Click
        ' Forwards the context-menu click to the same SpeakSelection used by the main menu.
        SpeakSelection()
    End Sub

    Private Sub PauseMenuClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPause.Click
        TogglePause()
    End Sub

    Private Sub StopClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuStop.Click
        ' The direct Stop command passes True. Every other caller in this form passes False after
        ' the user confirms in a Yes/No prompt.
        StopConversion(True)
    End Sub

    Private Sub AddBookmarkClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuAddBookmark.Click
        AddBookmark(Nothing, Nothing)
    End Sub

    Private Sub GoToBookmarkClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuGotoBookmark.Click
        GoToBookmark(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Asks for a bookmark name and inserts a marker built as prefix + name + suffix. The
    ''' prefix/suffix pair depends on whether file-format number property 12 equals 7. While a
    ''' conversion runs, it instead offers to stop it.
    ''' </summary>
    Private Sub AddBookmark(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAddBookmark.Click
        If _isLoaded = False Then Return
        If InvokeRequired Then
            Invoke(New ClickHandler(AddressOf AddBookmark), New Object() {Nothing, Nothing})
            Return
        End If

        If start = False Then
            ' The editor is focused before the modal dialog opens, so the insertion below targets
            ' the editor's input position.
            If Not txControlEditor.Focused Then
                txControlEditor.Focus()
            End If

            Dim dbook As New BookMarkDialog(BookMarkDialog.Options.AddBookmark)

            If (dbook.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Dim book As String = dbook.tbxInput.Text

                ' -1 means the name may be added. Any other value leads to the information message
                ' instead.
                Dim checkStatus As Integer = CheckIfBookmarkDeleted(book)

                ' An empty name with status -1 matches neither branch, so the dialog result is
                ' silently ignored.
                If (checkStatus = -1 And String.IsNullOrEmpty(book) = False) Then
                    ' The name is recorded in the list before its marker text is written into the
                    ' document.
                    bookmarkList.Add(book)

                    ' Example: for the name Intro, the marker is the first lookup string + "Intro"
                    ' + the second. GoToBookmark later searches for that exact concatenation.
                    If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then

                        ' When text is selected, the marker is written through the control's
                        ' default property with an empty key. Otherwise it is assigned to
                        ' Selection.Text at the caret.
                        If txControlEditor.Selection.Length > 0 Then
                            txControlEditor("") = ResourceStrings.StringLookup.GetString(30986) + book + ResourceStrings.StringLookup.GetString(25424)
                        Else
                            txControlEditor.Selection.Text = ResourceStrings.StringLookup.GetString(30986) + book + ResourceStrings.StringLookup.GetString(25424)
                        End If

                    Else

                        If txControlEditor.Selection.Length > 0 Then
                            txControlEditor("") = ResourceStrings.StringLookup.GetString(31024) + book + ResourceStrings.StringLookup.GetString(25954)
                        Else
                            txControlEditor.Selection.Text = ResourceStrings.StringLookup.GetString(31024) + book + ResourceStrings.StringLookup.GetString(25954)
                        End If

                    End If

                ElseIf checkStatus <> -1 Then
                    RestoreMinimizedWindow()

                    ShowMessageBox(Strings2.Message114(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
            End If
        Else
            RestoreMinimizedWindow()

            ' Answering No leaves the conversion running and adds nothing.
            If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Return

            ' The interrupted bookmark action is recorded before stopping. StopConversion(False)
            ' is then called without restarting anything here.
            callDialogAfterStop = ResourceStrings.StringLookup.GetString(26212)

            StopConversion(False)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the bookmark list from the current text, then either offers to create a bookmark or
    ''' lets the user pick one and selects its marker. While a conversion runs, it offers to stop it
    ''' instead.
    ''' </summary>
    Private Sub GoToBookmark(ByVal sender As Object, ByVal e As EventArgs) Handles mnuGoToBookmark.Click
        If _isLoaded = False Then Return
        If InvokeRequired Then
            Invoke(New ClickHandler(AddressOf GoToBookmark), New Object() {Nothing, Nothing})
            Return
        End If

        If start = False Then
            ' Called before bookmarkList.Count is read, so the empty-list decision sees whatever
            ' this call does to the list.
            Refresh_BookmarkdocumentAndAddList(txControlEditor.Text)
            If bookmarkList.Count = 0 Then
                ' With an empty list, a False result from HasBokmark ends the command silently.
                ' Otherwise the user is offered to add a bookmark.
                If HasBokmark(txControlEditor.Text, GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse)) = False Then Return
                If ShowMessageBox(Strings2.Message134(), Strings2.Message104(), MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    AddBookmark(Nothing, Nothing)
                End If
            Else
                Dim dbook As New BookMarkDialog(BookMarkDialog.Options.GotoBookmark)
                If txControlEditor.Focused = False Then txControlEditor.Focus()

                If dbook.ShowDialog = DialogResult.OK Then
                    Dim goto_bookmark As String
                    ' With no items in the combo box, the name is empty, which falls through to
                    ' the not-found message below.
                    If dbook.cboGoto.Items.Count > 0 Then goto_bookmark = dbook.cboGoto.SelectedItem.ToString Else goto_bookmark = ""

                    'Bug 4727 - bookmark should contains <<My bookmark 2>> bookmark text if there is a bookmark with longer name existed in the same document. [START]
                    If String.IsNullOrEmpty(goto_bookmark) = False And CheckBookMarkAvailable(goto_bookmark) Then

                        If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then
                            ' The position is found in the text after ReplaceDoubleNewline and
                            ' passed straight to Select. Example: if "Hello " precedes the marker,
                            ' index 6 is selected for the marker's full length.
                            Dim frstIndex As Integer = ReplaceDoubleNewline(txControlEditor.Text).IndexOf(ResourceStrings.StringLookup.GetString(30986) + goto_bookmark + ResourceStrings.StringLookup.GetString(25424))

                            txControlEditor.Select(frstIndex, (ResourceStrings.StringLookup.GetString(30986) + goto_bookmark + ResourceStrings.StringLookup.GetString(25424)).Length)
                        Else
                            Dim frstIndex As Integer = ReplaceDoubleNewline(txControlEditor.Text).IndexOf(ResourceStrings.StringLookup.GetString(31024) + goto_bookmark + ResourceStrings.StringLookup.GetString(10760))
                            txControlEditor.Select(frstIndex, (ResourceStrings.StringLookup.GetString(31024) + goto_bookmark + ResourceStrings.StringLookup.GetString(25954)).Length)
                        End If

                    Else
                        RestoreMinimizedWindow()
                        ShowMessageBox(Strings2.Message113(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        'Bug 4727 - bookmark should contains <<My bookmark 2>> bookmark text if there is a bookmark with longer name existed in the same document. [END]
                    End If
                End If
            End If
        Else
            RestoreMinimizedWindow()
            If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Return
            callDialogAfterStop = ResourceStrings.StringLookup.GetString(26240)
            StopConversion(False)
        End If
    End Sub

    ''' <summary>
    ''' The pronunciation button is disabled only when idle. OpenFile runs whether or not a
    ''' conversion is active.
    ''' </summary>
    Private Sub OpenFileClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpen.Click
        If _isLoaded = False Then Return

        If Not start Then
            tmrWaitSpell.Enabled = False
        End If
        OpenFile()
    End Sub

    Private Sub NewDocumentClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNew.Click
        ' Opens a new document tab. It is called with False and no document.
        OpenDocumentTab(False, Nothing)
    End Sub

    ''' <summary>
    ''' Speaks the selected files one after another. Running state is reset before StartProcessing(-1)
    ''' is called with speak and _autoSpeak on and audio mode off.
    ''' </summary>
    Private Sub SpeakSelectedFilesClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSpeakSelectedFiles.Click
        If _isLoaded = False Then Return
        If InvokeRequired Then
            Invoke(New ClickHandler(AddressOf SpeakSelectedFilesClick), New Object() {Nothing, Nothing})
            Return
        End If

        If Not cboSpeakingVoice.Items.Count > 0 Then
            ShowNoVoicesWarning()
            Return
        End If

        If StopSpeakHotKey(ResourceStrings.StringLookup.GetString(26346)) = True Then Return 'Bug 7923

        If Not start Then
            _speakRequested = True
            If CheckSaveFormat() = DialogResult.Cancel Then Return
            If _speakRequested AndAlso Not CanUseFeature() Then Return
            RemovePlaceholderAndSelectFirst()
            SegmentCount = 0
            speak = True
            _autoSpeak = True
            _audioConvertMode = False
            ' -1 is passed as the starting argument for a new batch. The same value is used by
            ' ConvertSelectedFilesClick.
            StartProcessing(-1)
        Else
            RestoreMinimizedWindow()
            If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Return
            StopConversion(False)
            ' After stopping, the handler calls itself to start the new batch. That call only
            ' proceeds past the prompt if start is False after StopConversion(False); otherwise
            ' the user is asked again.
            SpeakSelectedFilesClick(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The audio-file counterpart of SpeakSelectedFilesClick. It sets speak off and audio mode on, resets
    ''' the dialog flag, marks the sentence start and uses the Rename result. Any exception in the
    ''' whole body is routed to ShowErrorReporter with the form name.
    ''' </summary>
    Private Sub ConvertSelectedFilesClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConvertSelectedFiles.Click
        Try
            If _isLoaded = False Then Return
            If InvokeRequired Then
                Invoke(New ClickHandler(AddressOf ConvertSelectedFilesClick), New Object() {Nothing, Nothing})
                Return
            End If
            If Not cboSpeakingVoice.Items.Count > 0 Then
                ShowNoVoicesWarning()
                Return
            End If

            If StopSpeakHotKey(ResourceStrings.StringLookup.GetString(26384)) = True Then Return

            If Not start Then
                _speakRequested = True
                If CheckSaveFormat() = DialogResult.Cancel Then Return
                If _speakRequested AndAlso Not CanUseFeature() Then Return
                RemovePlaceholderAndSelectFirst()
                SegmentCount = 0
                speak = False
                _audioConvertMode = True
                _autoSpeak = False
                _audioDialogShown = False
                dresult = ResultDialog.Rename
                IsBatchConversion = True
                StartProcessing(-1)
                ' Returning here keeps the stop-and-restart code below for the running case only.
                Return
            End If

            RestoreMinimizedWindow()
            If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Return
            StopConversion(False)
            ' Restarts through the same handler after stopping, exactly as SpeakSelectedFilesClick does.
            ConvertSelectedFilesClick(Nothing, Nothing)
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub

    Private Sub PronunciationToolClick(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbPronunciation.Click
        ' A click on the pronunciation toolbar button runs ShowPronunciationDialog.
        ShowPronunciationDialog()
    End Sub

    Private Sub HelpToolClick(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbHelp.Click
        ' A click on the help toolbar button runs OpenHelpLink.
        OpenHelpLink()
    End Sub

    Private Sub ApplyVoiceSettings(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbVoice.Click
        If _isLoaded = False Then Return
        SetTheVoiceSettings()
    End Sub

    ''' <summary>
    ''' Has no Handles clause here. When invoked, it calls CloseDocument(False).
    ''' </summary>
    Private Sub CloseDocumentClick(ByVal sender As Object, ByVal e As EventArgs)
        CloseDocument(False)
    End Sub

#Region "ContextMenuEvents"

#Region "Opening ContextMenu Event"

    'Undo Button
    Private Sub UndoClick(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbUndo.Click
        ' Unlike the other undo handlers, this toolbar undo does not call DeleteEmptyUndoContext
        ' before checking CanUndo.
        If _isLoaded = False Then Return
        ' Undo is refused while a conversion runs or while pause equals 1, so the text being
        ' spoken cannot change.
        If start = True Or pause = 1 Then 'Bug 7908
            Return
        End If

        If txControlEditor.CanUndo Then
            ' The flag is set only around the Undo call so that change handling can treat the
            ' restored text as undo output.
            _ignoreTextChanges = True
            txControlEditor.Undo()
            _ignoreTextChanges = False
        End If
    End Sub

    Private Sub UndoWithCheckpoint(ByVal sender As Object, ByVal e As EventArgs) Handles mnuUndo.Click
        If _isLoaded = False Then Return
        If start = True Or pause = 1 Then 'Bug 7908
            Return
        End If

        ' Empty undo contexts are removed first, so CanUndo reflects the stack after cleanup and
        ' one undo does not consume an empty step.
        DeleteEmptyUndoContext()
        If txControlEditor.CanUndo Then
            _ignoreTextChanges = True
            txControlEditor.Undo()
            _ignoreTextChanges = False
        End If
    End Sub

    'Redo Button
    Private Sub RedoClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRedo.Click
        If _isLoaded = False Then Return
        If start = True Or pause = 1 Then 'Bug 7908
            Return
        End If

        ' The same cleanup runs before redo, so CanRedo is evaluated on the cleaned stack.
        DeleteEmptyUndoContext()
        ' Redo does not raise _ignoreTextChanges, unlike the undo handlers.
        If txControlEditor.CanRedo Then
            txControlEditor.Redo()
        End If
    End Sub

    Private Sub RedoWithCheckpoint(ByVal sender As Object, ByVal e As EventArgs) Handles tstrpbRedo.Click
        If _isLoaded = False Then Return
        If start = True Or pause = 1 Then 'Bug 7908
            Return
        End If

        DeleteEmptyUndoContext()
        If txControlEditor.CanRedo Then
            txControlEditor.Redo()
        End If
    End Sub

    ''' <summary>
    ''' Context-menu undo checks only start and pause, not _isLoaded.
    ''' </summary>
    Private Sub UndoShortcut(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuUndo.Click
        If start = True Or pause = 1 Then
            Return
        End If

        DeleteEmptyUndoContext()
        If txControlEditor.CanUndo Then
            _ignoreTextChanges = True
            txControlEditor.Undo()
            _ignoreTextChanges = False
        End If
    End Sub

    Private Sub RedoShortcut(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuRedo.Click
        If start = True Or pause = 1 Then
            Return
        End If

        DeleteEmptyUndoContext()
        If txControlEditor.CanRedo Then
            txControlEditor.Redo()
        End If
    End Sub

#End Region

#End Region

#Region " Track Changes "

    ''' <summary>
    ''' Collects the dropped paths and posts OpenFile with BeginInvoke, so files open after the drop
    ''' event returns rather than inside it. Any exception is discarded. For example, if the data is
    ''' not a file list, AddRange throws on Nothing and the drop does nothing.
    ''' </summary>
    Private Sub HandleFileDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txControlEditor.DragDrop

        Try
            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

            Dim filePaths As New List(Of String)

            filePaths.AddRange(files)

            _openingDroppedFiles = True

            Dim openHandler As New OpenFileDelegate(AddressOf OpenFile)

            Me.BeginInvoke(openHandler, New Object() {filePaths})
        Catch ex As Exception

        End Try

    End Sub

    Private Sub HandleFileDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txControlEditor.DragEnter
        Try
            ' Only file drops get the Move effect. Other data leaves Effect unchanged.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Move
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub HandleEditorKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txControlEditor.KeyDown

        If start And (IsKeyAllowed(e) = False Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Insert) Then

            e.Handled = True
            e.SuppressKeyPress = True

        End If

        ' While start is set, every key is swallowed here and none of the handling below runs.
        If start Then
            e.Handled = True
            e.SuppressKeyPress = True
            Exit Sub
        End If

        If IsKeyAllowed(e) Then
            ' Empty undo contexts are cleared before the allowed key edits the text, so the new
            ' edit is not grouped behind an empty step.
            DeleteEmptyUndoContext()
        End If

        If Not start And e.KeyCode = Keys.Delete Then

            UpdatePageStatus(Nothing, Nothing)

        End If

        'Selection
        If Not start Then
            ' Requires Control alone, so Ctrl+Shift+B and similar combinations do not match.
            If e.Modifiers = Keys.Control Then
                Select Case e.KeyCode
                    Case Keys.B

                        ' Bold is toggled without marking the key handled, so the control also
                        ' receives Ctrl+B. Italic below suppresses the key.
                        txControlEditor.Selection.Bold = Not txControlEditor.Selection.Bold
                    Case Keys.I
                        e.Handled = True
                        e.SuppressKeyPress = True
                        txControlEditor.Selection.Italic = Not txControlEditor.Selection.Italic

                    Case Keys.U
                        ' Switches between the two underline values. Any value other than 20992,
                        ' including mixed selections, becomes 20992.
                        If txControlEditor.Selection.Underline = 20992 Then
                            txControlEditor.Selection.Underline = 16912
                        Else
                            txControlEditor.Selection.Underline = 20992
                        End If

                End Select

            End If
        End If


    End Sub

    Private Sub HandleSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txControlEditor.InputPositionChanged

        ' Runs on every input position change, so clipboard menu items follow the current
        ' selection.
        UpdateClipboardMenus()

    End Sub

    Private Sub HandleEditorKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txControlEditor.KeyPress
        ' Complements the KeyDown block by also rejecting typed characters while pause equals 1.
        If start = True Or pause = 1 Then
            e.Handled = True

            Exit Sub
        End If
    End Sub

    Private Sub ShowEditorContextMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txControlEditor.MouseUp

        ' No context menu is shown while a conversion runs or while pause equals 1.
        If start Or pause = 1 Then 'Bug 7908

            Exit Sub
        End If
        If e.Button = MouseButtons.Right Then

            ' Opens at the mouse position relative to the editor and drops to the right.
            cmnuEditor.Show(txControlEditor, New System.Drawing.Point(e.X, e.Y), ToolStripDropDownDirection.Right)

        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles the editor's Changed event, so it runs after every text
    ''' change.
    ''' </summary>
    Private Sub HandleEditorChanged(sender As Object, e As EventArgs) Handles txControlEditor.Changed
        RefreshAfterEditorChange()
        AdjustMp3FilenameToTitle()

        ' The close menu state is only updated when the opened-file list is empty. It is enabled
        ' only if the text is not blank after trimming.
        If lvwOpenedFileList.Items.Count <= 0 Then
            If String.IsNullOrEmpty(txControlEditor.Text.Trim) = True Then
                SetCloseMenuEnabled(False, False)
            Else
                SetCloseMenuEnabled(True, False)
            End If
        End If

        If Not start Then
            'bugID-4699: Editing a doc and switching to other doc Pronunciation dialog should display the appropriate doc content[Start]
            tmrWaitSpell.Enabled = False
            'bugID-4699: Editing a doc and switching to other doc Pronunciation dialog should display the appropriate doc content[End]

        Else
            ' During a running conversion, a text change marks the speech session's document as
            ' being edited instead.
            AppState.SpeechSession.EditingDocument = True
        End If
    End Sub

    Private Sub HandleImageDeleted(sender As Object, e As TXTextControl.ImageEventArgs) Handles txControlEditor.ImageDeleted

        ' The image deleted, clicked, sized and created events all run the same cursor adjustment.
        RefreshAfterEditorChange()

    End Sub

    Private Sub HandleImageClicked(ByVal sender As Object, ByVal e As TXTextControl.ImageEventArgs) Handles txControlEditor.ImageClicked

        RefreshAfterEditorChange()

    End Sub

    Private Sub HandleImageChanged(ByVal sender As Object, ByVal e As TXTextControl.ImageEventArgs) Handles txControlEditor.ImageSized, txControlEditor.ImageCreated

        RefreshAfterEditorChange()

    End Sub

#End Region

#Region " Pictures "

    Private Sub InsertQuarterSecondPause(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInsertPause025Sec.Click, cmnuInsertPause025Sec.Click
        ' 0.25 seconds is passed in, which becomes a 250 ms marker in InsertPause.
        InsertPause(0.25)
    End Sub

    ''' <summary>
    ''' Converts seconds to milliseconds and inserts prefix + value + suffix. The prefix/suffix pair
    ''' depends on property 12 equaling 7. Example: 0.75 gives 750 and 1 gives 1000.
    ''' </summary>
    Private Sub InsertPause(ByVal seconds As Double)

        If start = False Then

            Dim atCaret As Boolean
            Dim pauseMarker As String

            ' With nothing selected, the marker is inserted at the caret. Otherwise it is written
            ' through the control's default property.
            If txControlEditor.Selection.Length = 0 Then atCaret = True

            If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then
                pauseMarker = ResourceStrings.StringLookup.GetString(25390) + CStr(seconds * 1000) + ResourceStrings.StringLookup.GetString(25424)
            Else
                pauseMarker = ResourceStrings.StringLookup.GetString(25434) + CStr(seconds * 1000) + ResourceStrings.StringLookup.GetString(10218)

            End If

            If (atCaret) Then
                txControlEditor.Selection.Text = pauseMarker
            Else
                txControlEditor("") = pauseMarker
            End If
        Else

            RestoreMinimizedWindow()
            ' Answering No leaves the conversion running and inserts no pause.
            If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Return
            StopConversion(False)
        End If

    End Sub

    Private Sub InsertHalfSecondPause(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInsertPause050Sec.Click, cmnuInsertPause050Sec.Click
        InsertPause(0.5)
    End Sub

    Private Sub InsertThreeQuarterSecondPause(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuInsertPause075Sec.Click, mnuInsertPause075Sec.Click
        InsertPause(0.75)
    End Sub

    ''' <summary>
    ''' Has no Handles clause here. When invoked, it inserts an 800 ms pause.
    ''' </summary>
    Private Sub InsertEightTenthsSecondPause(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInsertPause080Sec.Click, cmnuInsertPause080Sec.Click
        InsertPause(0.8)
    End Sub

    Private Sub InsertOneSecondPause(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInsertPause1Sec.Click, cmnuInsertPause1Sec.Click
        InsertPause(1)
    End Sub

#End Region

End Class
