Imports System.IO
Imports System.Threading
Imports App.Resources2

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Loads the list view's selected entry into the editor. First it passes a chain of guards:
    ''' suppression flags, a same-file shortcut, and prompts about stopping speech. Then it
    ''' dispatches on the MIME type and updates title, menus and list highlight. Every early exit
    ''' that cancels the switch tries to reselect the earlier list item and put OpenedFileName back.
    ''' </summary>
    Private Sub OpenSelectedFile()
        Try
            ' Clipboard polling is switched off only when idle. While start is true the timer
            ' keeps its current state.
            If start = False Then
                tmrWaitSpell.Enabled = False
            End If
            If lvwOpenedFileList.SelectedItems.Count = 0 Then Exit Sub
            ' The flag swallows exactly one call: the first call after it is set clears it and
            ' exits.
            If _isSelectionChanging Then
                _isSelectionChanging = False
                Exit Sub
            ElseIf _selectionLocked Then
                Exit Sub
            End If
            ' Column 1 of the selected item is compared with the title label. If the source also
            ' matches OpenedFileName, the file is already open and only a repaint happens.
            If lvwOpenedFileList.SelectedItems(0).SubItems(1).Text.Equals(lblTitle.Text) Then
                Dim s = CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore)
                If AppState.SpeechSession.OpenedFileName.Equals(s.SourceFile) Then
                    Refresh()
                    Exit Sub
                End If
            End If
            Dim loadFailed As Boolean = False
            Dim sourceFile As String = CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore).SourceFile
            Dim previousFile As String = ""
            ' OpenedFileName is updated before any prompt. The previous name is kept in previousFile so
            ' the cancel branches can restore it.
            previousFile = AppState.SpeechSession.OpenedFileName
            AppState.SpeechSession.OpenedFileName = sourceFile
            Dim stopConfirmed As Boolean = False
            ' Or evaluates both operands. With confirmation enabled and speaking (start) or pause
            ' = 1, one of three things happens: a dialog asks, the file is stopped automatically,
            ' or the switch is refused silently.
            If (start Or pause = 1) And _confirmStopOnCheck Then
                If settings.doNotAskStopProcess = False Then
                    Dim stopDialog As New StopProcess
                    ' Opacity is dropped to 0.01 while the modal prompt is up and set back to 1 on
                    ' the paths that continue.
                    SetFileDialogOpacity(0.01)
                    If stopDialog.ShowDialog = DialogResult.Yes Then
                        StopConversion(False)
                        ' Marks that the switch followed a confirmed stop. At the end
                        ' SelectOpenedFile is used instead of HighlightOpenedFile.
                        stopConfirmed = True
                    Else
                        SetFileDialogOpacity(1)
                        FocusEditorAtStart()
                        Dim shownIndex As Integer
                        ' On decline, SelectItemAt runs on a background thread with the index from
                        ' GetNewFileIndex. OpenedFileName is restored only when that index is not
                        ' -1.
                        shownIndex = GetNewFileIndex()
                        If shownIndex <> -1 Then
                            Dim selectThread As Thread
                            selectThread = New Thread(AddressOf SelectItemAt)
                            selectThread.IsBackground = True
                            selectThread.Start(shownIndex)
                            AppState.SpeechSession.OpenedFileName = previousFile
                        End If
                        Exit Sub
                    End If
                    SetFileDialogOpacity(1)
                ElseIf settings.actionStopProcess = True Then
                    StopConversion(False)

                Else
                    AppState.SpeechSession.OpenedFileName = previousFile
                    Exit Sub
                End If
            End If
#Region "pause Befehl"
            ' This is a separate Yes/No check for pause = 1. It runs even if the confirmation
            ' block above already ran. No cancels the switch and refocuses the editor.
            If pause = 1 Then
                SetFileDialogOpacity(0.01)
                RestoreMinimizedWindow()

                If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                    FocusEditorAtStart()
                    AppState.SpeechSession.OpenedFileName = previousFile
                    Exit Sub
                Else
                    StopConversion(False)
                    SetFileDialogOpacity(1)
                End If
            End If
#End Region

            ' The switch is refused while processing is still running and not marked stopped.
            If start AndAlso stopped = False Then
                AppState.SpeechSession.OpenedFileName = previousFile
                Exit Sub
            End If

            ' And evaluates both sides. A result of 2 from GetReaderPlayingOrPausedOrStopped
            ' cancels the switch in the same way as declining the stop dialog.
            If lvwOpenedFileList.Items.Count <> 0 And _skipPausedSwitchCheck = False Then
                If GetReaderPlayingOrPausedOrStopped() = 2 Then
                    FocusEditorAtStart()
                    Dim shownIndex As Integer
                    shownIndex = GetNewFileIndex()
                    If shownIndex <> -1 Then
                        Dim selectThread As Thread
                        selectThread = New Thread(AddressOf SelectItemAt)
                        selectThread.IsBackground = True
                        selectThread.Start(shownIndex)
                        AppState.SpeechSession.OpenedFileName = previousFile
                    End If
                    Exit Sub
                End If
            End If
            _skipPausedSwitchCheck = False
            Try

                ' For the stored file, the existing copy is deleted, then recreated from docPath
                ' plus the language folder as changelog.pdf in the app data folder and marked
                ' read-only. Any failure in these steps is ignored and loading continues.
                If sourceFile.Equals(Path.Combine(_appDataFolder, StoredFileName)) Then
                    Try
                        DeleteStoredFile()
                        CopyFileStream(Me.docPath & GetLanguageFolderName(), Path.Combine(_appDataFolder.TrimEnd("\"c), "changelog") & ".pdf")
                        MakeStoredFileReadOnly()
                    Catch ex As Exception

                    End Try
                End If
                If File.Exists(sourceFile) = True Then
                    ' data is the selected item's tag, and its password is used for PDFs.
                    Dim data As DataStore = CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore)


                    ShowStatusText(Strings2.Message176() & " " & sourceFile)
                    Me.Refresh()

                    ' previousFile is reused here. From this point it holds the previous editor path,
                    ' not the previous OpenedFileName.
                    previousFile = _currentFilePath
                    _currentFilePath = sourceFile

                    ' Undo is cleared, and the settings font and black colour are applied, both
                    ' before and after loading. As a result the load itself cannot be undone.
                    txControlEditor.ClearUndo()
                    txControlEditor.Font = New Font(settings.font, settings.size, FontStyle.Regular)
                    txControlEditor.ForeColor = Color.Black
                    txControlEditor.ResetContents()

                    Me.Refresh()
                    txControlEditor.ClearUndo()
                    Console.WriteLine(sourceFile)
                    ' GetMIMEType is called again for each branch, and every comparison ignores
                    ' case. A plain-text read failure sets loadFailed instead of raising.
                    If GetMIMEType(sourceFile).Equals("text/plain", StringComparison.CurrentCultureIgnoreCase) Then
                        Try
                            txControlEditor.Text = File.ReadAllText(sourceFile)
                        Catch ex As Exception
                            loadFailed = True
                        End Try
                    ElseIf GetMIMEType(sourceFile).Equals("application/msword", StringComparison.CurrentCultureIgnoreCase) Then
                        Try
                            ' A false result from LoadDocument, or an exception, sets loadFailed.
                            If LoadDocument(sourceFile, "application/msword") = False Then
                                loadFailed = True
                            End If
                        Catch ex As Exception
                            loadFailed = True

                        End Try

                    ElseIf GetMIMEType(sourceFile).Equals("application/vnd.openxmlformats-officedocument.wordprocessingml.template", StringComparison.CurrentCultureIgnoreCase) Or GetMIMEType(sourceFile).Equals("application/vnd.openxmlformats-officedocument.wordprocessingml.document", StringComparison.CurrentCultureIgnoreCase) Then
                        If LoadDocument(sourceFile, GetMIMEType(sourceFile)) = False Then loadFailed = True
                    ElseIf GetMIMEType(sourceFile).Equals("application/xml", StringComparison.CurrentCultureIgnoreCase) Then
                        LoadWebPageText(sourceFile)
                    Else
                        If GetMIMEType(sourceFile).Equals("application/rtf", StringComparison.CurrentCultureIgnoreCase) Then
                            ' If LoadFile fails for RTF (or HTML below), Exit Try leaves the Try
                            ' that starts after the pre-load checks. The title update,
                            ' ResetUnregisteredDocument and EnableDisableItems are then skipped, and
                            ' control jumps to ResetPageLayout.
                            If LoadFile(sourceFile, "RichTextFormat", Nothing) Then

                            Else
                                loadFailed = True
                                Exit Try
                            End If
                        ElseIf GetMIMEType(sourceFile).Equals("text/html", StringComparison.CurrentCultureIgnoreCase) Then
                            If LoadFile(sourceFile, "HTMLFormat", Nothing) Then

                            Else
                                loadFailed = True
                                Exit Try
                            End If
                        ElseIf GetMIMEType(sourceFile).Equals("application/pdf", StringComparison.CurrentCultureIgnoreCase) Then
                            Me.Cursor = Cursors.WaitCursor
                            ' The password stored on the list entry is passed only when it is not
                            ' Nothing. Otherwise the PDF is converted without one.
                            If data.password IsNot Nothing Then
                                If ConvertPdfToText(sourceFile, True, data.password) = False Then
                                    loadFailed = True
                                    Me.Cursor = Cursors.Default
                                    Exit Try
                                End If
                            Else
                                If ConvertPdfToText(sourceFile, False, Nothing) = False Then
                                    loadFailed = True
                                    Me.Cursor = Cursors.Default
                                    Exit Try
                                End If
                            End If
                            Me.Cursor = Cursors.Default


                        End If
                    End If
                    txControlEditor.ClearUndo()
                    txControlEditor.Font = New Font(settings.font, settings.size, FontStyle.Regular)
                    txControlEditor.ForeColor = Color.Black
                    Me.Refresh()
                    txControlEditor.ClearUndo()
                    ' Title, registration state and menus are updated only after a load path that
                    ' did not leave through Exit Try.
                    lblTitle.Text = GetFormattedTitle(sourceFile)
                    ResetUnregisteredDocument()
                    EnableDisableItems()


                Else
                    ' The closed-file placeholder is not treated as an error. The editor and
                    ' current path are cleared quietly.
                    If sourceFile.Equals(_untitledSourceName) Then
                        lblTitle.Text = _untitledSourceName
                        _currentFilePath = ""
                        txControlEditor.ResetContents()
                        Exit Try
                    End If

                    ' For a missing file, an error naming the path is shown, the editor is
                    ' emptied, the title is set to the placeholder, and the entry is removed from
                    ' the list.
                    SetFileDialogOpacity(0.01)
                    RestoreMinimizedWindow()
                    ShowMessageBox(Strings2.Message131() & vbNewLine & sourceFile & vbNewLine & Strings2.Message128(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    SetFileDialogOpacity(1)
                    txControlEditor.Text = String.Empty
                    lblTitle.Text = _untitledSourceName
                    RemoveSelectedFile()
                End If

            Catch ex As Exception
                SetFileDialogOpacity(0.01)
                RestoreMinimizedWindow()
                ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                SetFileDialogOpacity(1)
            End Try
            ' This tail runs after success, failure and Exit Try alike.
            ResetPageLayout()
            If _confirmStopOnCheck Then ShowStatusText(Strings2.Message178())
            ' After a confirmed stop, SelectOpenedFile receives both the previous and new paths,
            ' and the suppression flag is cleared afterwards.
            If stopConfirmed Then
                SelectOpenedFile(previousFile, _currentFilePath)
                _isSelectionChanging = False
            Else
                HighlightOpenedFile(previousFile)
            End If
            RemoveInactivePlaceholder()

            FocusEditorAtStart()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Any column resize snaps column 0 back to exactly 40 pixels. The condition is simply width
    ''' not equal to 40.
    ''' </summary>
    Private Sub OnColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lvwOpenedFileList.ColumnWidthChanged
        Try
            If lvwOpenedFileList.Columns(0).Width > 40 Or lvwOpenedFileList.Columns(0).Width < 40 Then
                lvwOpenedFileList.Columns(0).Width = 40
            End If
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub
    ''' <summary>
    ''' On OS major version 6 or later the list gets the Explorer visual theme and an extra window
    ''' message. Older systems are left as they are, and failures are ignored.
    ''' </summary>
    Private Sub ApplyListViewTheme(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwOpenedFileList.HandleCreated
        Try
            If Environment.OSVersion.Version.Major >= 6 Then
                NativeMethods.Win32.SetWindowTheme(lvwOpenedFileList.Handle, "Explorer", Nothing)
                NativeMethods.Win32.SendMessage(lvwOpenedFileList.Handle, 4150, 65536, 65536)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The dropped paths are copied into a list, and OpenFile is queued through BeginInvoke, so it
    ''' runs on the UI thread after the drop event returns. A drop without file data throws inside
    ''' the Try and is ignored.
    ''' </summary>
    Private Sub OnFileDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwOpenedFileList.DragDrop
        Try
            Dim AllFiles As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim listOfFiles As New List(Of String)()
            listOfFiles.AddRange(AllFiles)
            _openingDroppedFiles = True

            BeginInvoke(New OpenFileDelegate(AddressOf OpenFile), listOfFiles)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OnFileDragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwOpenedFileList.DragEnter
        Try
            ' Only file drops get the Move effect. Other data leaves the effect as it was.
            If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
                e.Effect = DragDropEffects.Move
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OnHelpLinkClick(ByVal b As System.Object, ByVal c As System.EventArgs) Handles tstrpbUpgrade.Click
        Try
            OpenLink(Strings2.Message227())
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OnCloseClick(ByVal b As System.Object, ByVal c As System.EventArgs) Handles tstrpbActivate.Click
        ' Forwards to OnEnterSerialNumberClick with no sender or arguments.
        OnEnterSerialNumberClick(Nothing, Nothing)
    End Sub
    Private Sub OnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        tmrWaitSpell.Enabled = False
        ' Management tasks are checked only when idle. If they return False, the exit is
        ' cancelled. While speaking or pause = 1, the app exits directly.
        If start Or pause = 1 Then
        Else
            If Not FinishedApplicationManagementTasks() Then Exit Sub
        End If
        ExitCode(False, True)
    End Sub
    Private Sub OnNewClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _isLoaded = False Then Exit Sub
        OpenDocumentTab(False, Nothing)
    End Sub
    Private Sub OnOpenClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstrpbOpen.Click
        If _isLoaded = False Then Exit Sub
        ' When idle, clipboard polling stops. While running, the session is told not to check for
        ' changes instead.
        If Not start Then
            tmrWaitSpell.Enabled = False
        Else
            AppState.SpeechSession.DoNotCheckForChange = True
        End If
        OpenFile()
    End Sub
    Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstrpbSave.Click
        If _isLoaded = False Then Exit Sub
        ' Despite the handler name, this calls HandleStartStop.
        HandleStartStop()
    End Sub
    Private Sub OnCutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuCut.Click
        Try
            txControlEditor.Cut()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OnCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuCopy.Click
        Try
            txControlEditor.Copy()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OnPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuPaste.Click
        ' Focus is forced onto the editor first so the paste goes there. An image on the clipboard
        ' takes the PasteImage path.
        If Not txControlEditor.Focused Then txControlEditor.Focus()
        Try
            If Clipboard.ContainsImage Then
                PasteImage()
            Else
                txControlEditor.Paste()
            End If
        Catch ex As Exception

            ' If Paste throws, any clipboard text is written over the current selection as a
            ' fallback.
            If Clipboard.ContainsText Then txControlEditor.Selection.Text = Clipboard.GetText
        End Try
    End Sub
    Private Sub OnDeleteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuDelete.Click
        ' Clears the editor via ClearEditor. The context-menu version has no _isLoaded guard,
        ' unlike the main-menu one.
        ClearEditor()
    End Sub
    Private Sub OnCutMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        Try
            ' The main-menu edit commands check _isLoaded; their context-menu counterparts above
            ' do not.
            If _isLoaded = False Then Exit Sub
            txControlEditor.Cut()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OnCopyMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        Try
            If _isLoaded = False Then Exit Sub
            txControlEditor.Copy()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OnPasteMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        If _isLoaded = False Then Exit Sub
        If Not txControlEditor.Focused Then txControlEditor.Focus()
        Try
            If Clipboard.ContainsImage Then
                PasteImage()
            Else
                txControlEditor.Paste()
            End If
        Catch ex As Exception

            If Clipboard.ContainsText Then txControlEditor.Selection.Text = Clipboard.GetText
        End Try
    End Sub
    Private Sub OnDeleteMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        ClearEditor()
    End Sub
    Private Sub OnSelectAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        If _isLoaded = False Then Exit Sub
        If txControlEditor.Focused = False Then txControlEditor.Focus()
        txControlEditor.SelectAll()
    End Sub
    Private Sub OnSelectAllEditorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuSelectAll.Click
        If txControlEditor.Focused = False Then txControlEditor.Focus()
        txControlEditor.SelectAll()
    End Sub
    Private Sub OnFindClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearch.Click
        Try
            If _isLoaded = False Then Exit Sub
            ' When idle, a non-modal FindReplace in mode 0 opens unless HasBlockingDialogOpen
            ' reports a dialog.
            If start = False Then
                If HasBlockingDialogOpen() Then Exit Sub
                Dim findReplaceDialog As New FindReplace(0)
                findReplaceDialog.Show(Me)
                Exit Sub
            End If
            ' While running, the user must confirm. StopConversion is called, and the handler
            ' calls itself so the idle check on start runs again.
            RestoreMinimizedWindow()
            If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
            StopConversion(False)
            Console.WriteLine(msgLogSearchPause)
            OnFindClick(Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OnReplaceClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReplace.Click
        Try
            If _isLoaded = False Then Exit Sub
            If start = False Then
                If HasBlockingDialogOpen() Then Exit Sub
                ' Same flow as find, but FindReplace is created with mode 1.
                Dim findReplaceDialog As New FindReplace(1)
                findReplaceDialog.Show(Me)
                Exit Sub
            End If
            RestoreMinimizedWindow()
            If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
            StopConversion(False)
            Console.WriteLine(msgLogSearchPause)

            OnReplaceClick(Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OnSaveAsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Routes to SaveDocumentAs.
        SaveDocumentAs()
    End Sub
    Private Sub OnPauseToolClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstrpPause.Click
        If _isLoaded = False Then Exit Sub
        ' The toolbar pause button toggles the pause state through TogglePause.
        TogglePause()
    End Sub
    Private Sub OnStopToolClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstrpbStop.Click
        If _isLoaded = False Then Exit Sub

        ' The stop button calls StopConversion with True. The file-switch paths above pass False.
        StopConversion(True)
    End Sub
    Private Sub OnConvertToAudioToolClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstrpbConvertToAudio.Click
        If _isLoaded = False Then Exit Sub
        ' The abort flag is reset before each new page conversion so an earlier abort does not
        ' carry over.
        _useFormattedText = False
        SpeakPageText()
    End Sub
    Private Sub OnBeginSpeakingClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _isLoaded = False Then Exit Sub
        ' Starts speech through BeginSpeaking, guarded by _isLoaded.
        BeginSpeaking()
    End Sub
    Private Sub OnSpeakFromCursorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSpeakFromCursor.Click
        ' The menu and context-menu "speak from cursor" entries both call SpeakCurrentPosition, and neither
        ' checks _isLoaded.
        SpeakCurrentPosition()
    End Sub
    Private Sub OnSpeakFromCursorContextClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuSpeakCursor.Click
        SpeakCurrentPosition()
    End Sub
End Class
