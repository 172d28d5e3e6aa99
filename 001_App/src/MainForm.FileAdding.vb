Imports System.IO
Imports TSLicensor
Imports App.Resources2

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Set to True while each file's list item is being built, and back to False once the batch
    ''' ends, either after the loop or in FinishLoading.
    ''' </summary>
    Private _isFileAddOpen As Boolean
    Private _pdfPassword As String
    ''' <summary>
    ''' The five result lists below are created empty at the start of every batch, so
    ''' ShowSummaryDialog only reports the current run. The code here appends missing paths to
    ''' _invalidFiles and paths refused by CanOpenForReading to _rejectedFiles.
    ''' </summary>
    Private _accessDeniedFiles As List(Of String)
    Private _existingFiles As List(Of String)
    Private _failedPdfFiles As List(Of String)
    Private _invalidFiles As List(Of String)
    Private _rejectedFiles As List(Of String)
    Private _batchFailed As Boolean
    Private _summaryDialog As AddSummaryDialog
    ''' <summary>
    ''' When True, the per-file progress display and the final CloseFileAddDialog call are skipped,
    ''' and files pass the list-insertion gate without a dialog file name. It is reset to False at
    ''' the end of the batch when start is False.
    ''' </summary>
    Private _noWaitMode As Boolean
    ''' <summary>
    ''' Holds the name, path, size and position text of the current file, which is passed to
    ''' ShowFileContents.
    ''' </summary>
    Private _currentFileContents As FileAddContents
    ''' <summary>
    ''' Input to AddFilesInBackground. Paths are processed in list order, and the zero-based
    ''' position also drives the unregistered limit.
    ''' </summary>
    Private _addedFilePaths As List(Of String)
    ''' <summary>
    ''' One of the four conditions that let a path reach list insertion. It is cleared the first
    ''' time the gate passes. For example, with only this flag True and no dialog file name, the
    ''' first existing file of a 3-file batch is added and the other two are not.
    ''' </summary>
    Private IsFileSource As Boolean
    ''' <summary>
    ''' Cleared after the loop and again in the Finally, so an early exit cannot leave it set for
    ''' the next batch.
    ''' </summary>
    Private _openingDroppedFiles As Boolean

    ''' <summary>
    ''' Works through _addedFilePaths in order. For each path it checks existence, applies the
    ''' unregistered limit, shows progress, filters with CanOpenForReading and the per-extension
    ''' checks, then builds a ListViewItem and hands it to AddOpenedFile. Every UI call goes through
    ''' Me.Invoke when InvokeRequired, so the method behaves the same on a worker thread or on the
    ''' UI thread. Cleanup, menu refresh and the optional summary run in the outer Finally.
    ''' </summary>
    Private Sub AddFilesInBackground()
        ' Declared outside the Try so the Finally can pass it to ShowSummaryDialog. It holds the
        ' 1-based number of the last file reached. For example, if stopAdd ends the loop before
        ' the third file, it is 2.
        Dim filesReached As Integer
        Try
            ' Declared once for the whole batch and overwritten per file by
            ' GetPreviouslyFileOpened. It is passed to AddOpenedFile together with the item.
            Dim displayTitle As String = ""
            If start = False Then
                pbarProgress.Enabled = False
            End If
            _accessDeniedFiles = New List(Of String)
            _existingFiles = New List(Of String)
            _failedPdfFiles = New List(Of String)
            _invalidFiles = New List(Of String)
            _rejectedFiles = New List(Of String)
            _hasSummaryEntries = False
            _batchFailed = False
            ' A single delegate is built once and reused for every extension check. Each call
            ' passes the path and the extension string being tested.
            Dim contentCheck As New FileTypeMatcher(AddressOf CheckFileContent)
            For initFile As Integer = 0 To _addedFilePaths.Count - 1
                ' Leaving the loop here still runs the post-loop close, status reset and the outer
                ' Finally.
                If _addDialogWindow.stopAdd = True Then
                    Exit For
                End If

                ' Updated before any skip, so files later rejected or found missing still count
                ' toward the number shown in the summary.
                filesReached = initFile + 1
                Dim canRead As Boolean = False
                Dim opacitySetter As DialogOpacitySetter
                Try
                    opacitySetter = New DialogOpacitySetter(AddressOf SetFileDialogOpacity)
                    ' A missing path is recorded as invalid. Continue For then skips the rest of
                    ' the iteration, including the ClearUndo and LoadDefault at the bottom of the
                    ' loop.
                    If Not CheckIfFileExists(_addedFilePaths.Item(initFile)) Then
                        AppendToList(_invalidFiles, _addedFilePaths.Item(initFile))
                        Continue For
                    End If
                    ' Restores the add dialog to full opacity. Any exception in this block is
                    ' swallowed, and the file is still processed.
                    If Me.InvokeRequired Then
                        Me.Invoke(opacitySetter, 1)
                    Else
                        opacitySetter.Invoke(1)
                    End If
                Catch ex As Exception

                End Try

                Try
                    ' Limit for unregistered use: normally 5 listed items, or 6 when HasOpenedFile
                    ' returns True. The batch also stops once initFile exceeds 4. For example,
                    ' with 2 items already listed and a batch of 8, indexes 0 to 4 can pass on
                    ' position, and index 5 triggers the stop. With 5 items already listed and
                    ' HasOpenedFile False, the first file triggers it.
                    Dim limitItems As Integer = 5
                    Dim CheckFiles As New ConditionCheck(AddressOf HasOpenedFile)
                    Dim result As Boolean
                    If Me.InvokeRequired Then
                        result = Me.Invoke(CheckFiles)
                    Else
                        result = CheckFiles.Invoke()
                    End If
                    If result = True Then
                        limitItems = 6
                    End If

                    ' And and Or do not short-circuit, so every part of this condition is
                    ' evaluated.
                    If textSpeakerLicensor.IsRegistered() = False And (lvwOpenedFileList.Items.Count >= limitItems Or initFile > 4) Then
                        ' At the limit, the add dialog is made nearly transparent, CanUseFeature
                        ' runs on the UI thread, and the dialog is closed. FinishLoading then does
                        ' the end-of-batch cleanup before Exit Sub. The outer Finally still runs
                        ' afterwards.
                        Dim percentAdded1 As New DialogOpacitySetter(AddressOf SetFileDialogOpacity)
                        If Me.InvokeRequired Then
                            Me.Invoke(percentAdded1, 0.01)
                        Else
                            percentAdded1.Invoke(0.01)
                        End If

                        Dim UnRegDelegate As New ReadyCheck(AddressOf CanUseFeature)
                        If Me.InvokeRequired Then
                            Me.Invoke(UnRegDelegate)
                        Else
                            UnRegDelegate.Invoke()
                        End If

                        Dim unregDelegate1 As New ResetUiState(AddressOf CloseFileAddDialog)
                        If Me.InvokeRequired Then
                            Me.Invoke(unregDelegate1)
                        Else
                            unregDelegate1.Invoke()
                        End If

                        FinishLoading()
                        Exit Sub
                    Else
                        ' Progress text is built from the 1-based position, a resource string
                        ' and the batch total. For example, the third file of 7 gives "3", then
                        ' the string, then "7".
                        If _noWaitMode = False Then
                            Dim fileType As String = GetFileTypeLabel(GetFileExtension(_addedFilePaths.Item(initFile)))
                            Dim filePath As String = _addedFilePaths.Item(initFile)
                            ' The size shown comes from FileInfo.Length formatted by
                            ' FormatFileSize. FileInfo.Length throws if the file has
                            ' vanished, and the surrounding Catch swallows that.
                            Dim filelength As String = FormatFileSize(New FileInfo(_addedFilePaths.Item(initFile)).Length)
                            Dim position As String = (initFile + 1).ToString()
                            Dim outOfText As String = ResourceStrings.StringLookup.GetString(24406)
                            Dim filecount As Integer = _addedFilePaths.Count
                            _currentFileContents = New FileAddContents(fileType, filePath, filelength, position & outOfText & filecount.ToString())
                            Dim fileInfoDelegate As New FileAddHandler(AddressOf ShowFileContents)
                            ShowStatusText(App.Resources2.Strings2.Message176() & ResourceStrings.StringLookup.GetString(1406) & _addedFilePaths.Item(initFile))
                            If Me.InvokeRequired Then
                                Me.Invoke(fileInfoDelegate, _currentFileContents)
                            Else
                                fileInfoDelegate.Invoke(_currentFileContents)
                            End If
                        End If


                    End If
                Catch ex As Exception

                End Try


                ' A file is only added when the open-file dialog holds a name, or _noWaitMode,
                ' IsFileSource or _openingDroppedFiles is True. Otherwise the file skips straight
                ' to the per-iteration refresh below.
                If ofdFiles.FileName.Trim().Equals(String.Empty) = False Or _noWaitMode = True Or IsFileSource = True Or _openingDroppedFiles = True Then
                    IsFileSource = False

                    ' Existence is checked again because time has passed since the first check,
                    ' and FileInfo below needs the file.
                    If IO.File.Exists(_addedFilePaths.Item(initFile)) = True Then


                        Try

                            ' CanOpenForReading decides whether the file may be added. False records
                            ' the path as rejected and skips it. If the call throws, the exception
                            ' is swallowed and the file goes on to be added.
                            Dim readCheck As New FileFilterPredicate(AddressOf CanOpenForReading)

                            If Me.InvokeRequired Then

                                canRead = Me.Invoke(readCheck, _addedFilePaths.Item(initFile))

                            Else

                                canRead = readCheck.Invoke(_addedFilePaths.Item(initFile))

                            End If


                            If canRead = False Then
                                AppendToList(_rejectedFiles, _addedFilePaths.Item(initFile))
                                Continue For
                            End If


                        Catch ex As Exception

                        End Try

                        ' The first column has empty text. Subitems are appended in this order:
                        ' display title, an optional type label, size, and a blank column.
                        Dim item As ListViewItem
                        item = New ListViewItem("")
                        Try

                            displayTitle = GetPreviouslyFileOpened(_addedFilePaths.Item(initFile))
                            item.SubItems.Add(displayTitle)
                            ' The Tag carries the store built by CreateDataStore. One extension
                            ' block below replaces it with a store that includes _pdfPassword.
                            item.Tag = CreateDataStore(_addedFilePaths.Item(initFile), Nothing, False, True, Nothing, Nothing, Nothing)
                            item.ToolTipText = _addedFilePaths.Item(initFile)
                            item.Name = _addedFilePaths.Item(initFile)
                            ' Set for every added file, so after the batch it holds the last added
                            ' path.
                            If start = False Then
                                AppState.SpeechSession.FromMainFile = _addedFilePaths.Item(initFile)
                            End If

                        Catch ex As Exception

                        End Try

                        Try


                            ' Each block compares the extension case-insensitively with a resource
                            ' string. When start is False, contentCheck must return True or the
                            ' file is skipped without being added. On a match, a type label
                            ' subitem is appended. The blocks are not chained with Else; each one
                            ' tests the extension on its own.
                            If GetFileExtension(_addedFilePaths.Item(initFile)).Equals(ResourceStrings.StringLookup.GetString(8256), StringComparison.CurrentCultureIgnoreCase) Then
                                If start = False Then
                                    Dim contentFits As Boolean
                                    If Me.InvokeRequired Then
                                        contentFits = Me.Invoke(contentCheck, _addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(8256))
                                    Else
                                        contentFits = contentCheck.Invoke(_addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(8256))
                                    End If
                                    If contentFits = False Then
                                        Continue For
                                    End If
                                End If
                                item.SubItems.Add(ResourceStrings.StringLookup.GetString(24426))
                            End If

                            ' If the check in this block throws, the checker is called once more
                            ' with the first block's extension string. That result is ignored, and
                            ' the item keeps going with this block's label.
                            If GetFileExtension(_addedFilePaths.Item(initFile)).Equals(ResourceStrings.StringLookup.GetString(23784), StringComparison.CurrentCultureIgnoreCase) Then
                                If start = False Then
                                    Try
                                        Dim contentFits As Boolean
                                        If Me.InvokeRequired Then
                                            contentFits = Me.Invoke(contentCheck, _addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23784))
                                        Else
                                            contentFits = contentCheck.Invoke(_addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23784))
                                        End If
                                        If contentFits = False Then
                                            Continue For
                                        End If
                                    Catch ex As Exception
                                        If Me.InvokeRequired Then
                                            Me.Invoke(contentCheck, _addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(8256))
                                        Else
                                            contentCheck.Invoke(_addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(8256))
                                        End If
                                    End Try

                                End If

                                item.SubItems.Add(ResourceStrings.StringLookup.GetString(24448))
                            End If

                            ' Two extension strings share one label. The check always passes the
                            ' first of the two, even when the file matched the second.
                            If GetFileExtension(_addedFilePaths.Item(initFile)).Equals(ResourceStrings.StringLookup.GetString(23848), StringComparison.CurrentCultureIgnoreCase) = True Or GetFileExtension(_addedFilePaths.Item(initFile)).Equals(ResourceStrings.StringLookup.GetString(23834), StringComparison.CurrentCultureIgnoreCase) = True Then
                                If start = False Then
                                    Dim contentFits As Boolean
                                    If Me.InvokeRequired Then
                                        contentFits = Me.Invoke(contentCheck, _addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23848))
                                    Else
                                        contentFits = contentCheck.Invoke(_addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23848))
                                    End If
                                    If contentFits = False Then
                                        Continue For
                                    End If
                                End If
                                item.SubItems.Add(ResourceStrings.StringLookup.GetString(24468))
                            End If


                            ' Same pattern as the blocks above, with its own extension and label
                            ' strings.
                            If GetFileExtension(_addedFilePaths.Item(initFile)).Equals(ResourceStrings.StringLookup.GetString(23822), StringComparison.CurrentCultureIgnoreCase) = True Then
                                If start = False Then
                                    Dim contentFits As Boolean
                                    If Me.InvokeRequired Then
                                        contentFits = Me.Invoke(contentCheck, _addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23822))
                                    Else
                                        contentFits = contentCheck.Invoke(_addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23822))
                                    End If
                                    If contentFits = False Then
                                        Continue For
                                    End If
                                End If
                                item.SubItems.Add(ResourceStrings.StringLookup.GetString(24490))
                            End If


                            ' Same pattern as the blocks above, with its own extension and label
                            ' strings.
                            If GetFileExtension(_addedFilePaths.Item(initFile)).Equals(ResourceStrings.StringLookup.GetString(23796), StringComparison.CurrentCultureIgnoreCase) = True Then
                                If start = False Then
                                    Dim contentFits As Boolean
                                    If Me.InvokeRequired Then
                                        contentFits = Me.Invoke(contentCheck, _addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23796))
                                    Else
                                        contentFits = contentCheck.Invoke(_addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23796))
                                    End If

                                    If contentFits = False Then
                                        Continue For
                                    End If
                                End If
                                item.SubItems.Add(ResourceStrings.StringLookup.GetString(22600))
                            End If

                            ' Same pattern as the blocks above. Any exception from this group of
                            ' checks is swallowed, and the item goes on without a type label.
                            If GetFileExtension(_addedFilePaths.Item(initFile)).Equals(ResourceStrings.StringLookup.GetString(23808), StringComparison.CurrentCultureIgnoreCase) = True Then
                                If start = False Then
                                    Dim contentFits As Boolean
                                    If Me.InvokeRequired Then
                                        contentFits = Me.Invoke(contentCheck, _addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23808))
                                    Else
                                        contentFits = contentCheck.Invoke(_addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23808))
                                    End If
                                    If contentFits = False Then
                                        Continue For
                                    End If
                                End If
                                item.SubItems.Add(ResourceStrings.StringLookup.GetString(24522))
                            End If
                        Catch ex As Exception

                        End Try
                        ' This block sits outside the Try, so an exception here reaches the outer
                        ' Catch and ends the whole batch through ShowErrorReporter. When start is
                        ' False and _pdfPassword is set, the Tag is rebuilt to carry that
                        ' directory.
                        If GetFileExtension(_addedFilePaths.Item(initFile)).Equals(ResourceStrings.StringLookup.GetString(23860), StringComparison.CurrentCultureIgnoreCase) = True Then
                            If start = False Then
                                Dim contentFits As Boolean
                                If Me.InvokeRequired Then
                                    contentFits = Me.Invoke(contentCheck, _addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23860))
                                Else
                                    contentFits = contentCheck.Invoke(_addedFilePaths.Item(initFile), ResourceStrings.StringLookup.GetString(23860))
                                End If
                                If contentFits = False Then
                                    Continue For
                                End If
                                If Not IsNothing(_pdfPassword) Then
                                    item.Tag = CreateDataStore(_addedFilePaths.Item(initFile), Nothing, False, True, Nothing, Nothing, _pdfPassword)
                                End If
                            End If
                            item.SubItems.Add(ResourceStrings.StringLookup.GetString(24570))
                        End If
                        ' Runs before the item is added, with the path also kept in
                        ' _currentFilePath.
                        If start = False Then
                            _currentFilePath = _addedFilePaths.Item(initFile)
                            FileAlreadyExists(_currentFilePath)
                        End If
                        Try

                            _isFileAddOpen = True
                            Dim fileinfo As FileInfo = New FileInfo(_addedFilePaths.Item(initFile))
                            item.ImageIndex = GetExtensionIconIndex(_addedFilePaths.Item(initFile))
                            item.SubItems.Add(FormatFileSize(fileinfo.Length))
                            item.SubItems.Add("")
                            ' The item and displayTitle are handed to AddOpenedFile through
                            ' Invoke, so adding to the list happens on the UI thread.
                            Dim addItem As New AddListItem(AddressOf AddOpenedFile)
                            If Me.InvokeRequired Then
                                Me.Invoke(addItem, item, displayTitle)
                            Else
                                addItem.Invoke(item, displayTitle)
                            End If
                        Catch ex As Exception

                        End Try


                    End If

                End If
                ' Runs for every file that was not skipped by Continue For, whether or not it was
                ' added: clears undo, runs LoadDefault on the UI thread and disables the progress
                ' bar.
                txControlEditor.ClearUndo()
                Dim refreshEditor As New EditorRefresher(AddressOf LoadDefault)
                If Me.InvokeRequired Then
                    Me.Invoke(refreshEditor)
                Else
                    refreshEditor.Invoke()
                End If
                pbarProgress.Enabled = False
            Next
            _openingDroppedFiles = False
            Try
                ' The add dialog is closed only when not in _noWaitMode. Status text, _noWaitMode
                ' reset and layout reset follow only when start is False.
                If _noWaitMode = False Then
                    Dim closeDialog As New ResetUiState(AddressOf CloseFileAddDialog)
                    If Me.InvokeRequired Then
                        Me.Invoke(closeDialog)
                    Else
                        closeDialog.Invoke()
                    End If
                End If
                _isFileAddOpen = False
                If start = False Then
                    ShowStatusText(App.Resources2.Strings2.Message178())
                    _noWaitMode = False
                    ResetPageLayout()
                End If


            Catch ex As Exception

            Finally
                ' Undo history is cleared again even if the post-loop block threw.
                If start = False Then
                    txControlEditor.ClearUndo()
                End If

            End Try

        Catch ex As Exception
            ' Any error not caught inside the loop ends the batch here and is reported with a
            ' resource string as context.
            ShowErrorReporter(ex, ResourceStrings.StringLookup.GetString(24590))
        Finally
            ' Runs after a normal finish, after the license-limit Exit Sub, and after an error.
            _openingDroppedFiles = False
            ' The status panel is shown only when more than one item is listed. It is called like
            ' an event handler with Nothing for both arguments.
            If lvwOpenedFileList.Items.Count > 1 Then
                Dim setStatus As New ClickHandler(AddressOf ShowStatusPanel)
                If Me.InvokeRequired Then
                    Me.Invoke(setStatus, Nothing, Nothing)
                Else
                    setStatus.Invoke(Nothing, Nothing)
                End If
            End If

            ' RemoveInactivePlaceholder runs before UpdateMenuState, so menu enabling sees the
            ' list after that step.
            If Me.InvokeRequired Then
                Me.Invoke(New NoArgHandler(AddressOf RemoveInactivePlaceholder))
            Else
                Dim removePlaceholder As NoArgHandler = New NoArgHandler(AddressOf RemoveInactivePlaceholder)
                removePlaceholder.Invoke()
            End If
            Dim updateMenus As New NoArgHandler(AddressOf UpdateMenuState)

            If Me.InvokeRequired Then
                Me.Invoke(updateMenus)
            Else
                updateMenus.Invoke()
            End If
            ' The summary only appears when an entry was listed. filesReached tells it how many
            ' files were reached.
            If _hasSummaryEntries = True Then
                ShowSummaryDialog(filesReached)
            End If
            _isLoadComplete = True
        End Try
    End Sub



    ''' <summary>
    ''' Re-enters itself on the UI thread through Invoke, passing the count in an object array. On
    ''' the UI thread it builds the dialog from the five batch lists, shows it modally over this
    ''' form, then disposes it and clears the field.
    ''' </summary>
    Private Sub ShowSummaryDialog(ByVal fileCount As Integer)
        If Me.InvokeRequired Then
            Dim summaryCallback As New IndexHandler(AddressOf ShowSummaryDialog)
            Dim args(0) As Object
            args(0) = fileCount

            Me.Invoke(summaryCallback, args)
        Else
            _summaryDialog = New AddSummaryDialog(_accessDeniedFiles, _existingFiles, _failedPdfFiles, _invalidFiles, _rejectedFiles)
            _summaryDialog.totalFiles = fileCount


            _summaryDialog.ShowDialog(Me)
            _summaryDialog.Dispose()

            _summaryDialog = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Sets menu state from the list. With more than one item, the selected-file actions need at
    ''' least one checked item, Close All and Convert All are enabled, and the Convert All drop-down
    ''' is cleared and refilled with its two entries so they never duplicate. With 0 or 1 items, the
    ''' selected-file actions need exactly one item that is checked, and everything else is disabled
    ''' and emptied. Example: 3 items with 1 checked enables the selected-file actions and sets the
    ''' header image to 1. Does nothing when start is True, and swallows any error.
    ''' </summary>
    Private Sub UpdateMenuState()
        Try
            If start = True Then
                Exit Sub
            End If
            If (lvwOpenedFileList.Items.Count > 1) Then
                If lvwOpenedFileList.CheckedItems.Count <> 0 Then
                    mnuSpeakSelectedFiles.Enabled = True
                    mnuConvertSelectedFiles.Enabled = True
                Else
                    mnuSpeakSelectedFiles.Enabled = False
                    mnuConvertSelectedFiles.Enabled = False
                End If

                mnuConvertAllToAudio.Enabled = True
                mnuCloseAll.Enabled = True

                mnuConvertAllToAudio.DropDownItems.Clear()

                mnuConvertAllToAudio.DropDownItems.AddRange(New ToolStripItem() {cmnuConvertAllToMp3, cmnuConvertAllToWav})

            Else

                If lvwOpenedFileList.Items.Count = 1 And lvwOpenedFileList.CheckedItems.Count = 1 Then
                    mnuSpeakSelectedFiles.Enabled = True
                    mnuConvertSelectedFiles.Enabled = True
                Else
                    mnuSpeakSelectedFiles.Enabled = False
                    mnuConvertSelectedFiles.Enabled = False
                End If

                mnuCloseAll.Enabled = False
                mnuConvertAllToAudio.Enabled = False

                mnuConvertAllToAudio.DropDownItems.Clear()

            End If

            ' The header image is 0 when every item is checked, which includes an empty list (0 =
            ' 0), and 1 otherwise.
            If lvwOpenedFileList.CheckedItems.Count = lvwOpenedFileList.Items.Count Then
                lvwOpenedFileList.Columns(0).ImageIndex = 0
            Else
                lvwOpenedFileList.Columns(0).ImageIndex = 1
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Deselects and reselects the first selected item, so selection-change handling runs again for
    ''' it. It then writes a resource string to the console.
    ''' </summary>
    Private Sub ReselectFirstItem()
        Dim selectedIndex As Integer = lvwOpenedFileList.SelectedItems.Item(0).Index
        If selectedIndex <> -1 Then
            lvwOpenedFileList.Items(selectedIndex).Selected = False
            lvwOpenedFileList.Items(selectedIndex).Selected = True
        End If
        Console.WriteLine(ResourceStrings.StringLookup.GetString(24626))

    End Sub
    ''' <summary>
    ''' The same end-of-batch cleanup as after the loop, used on the license-limit exit. Because
    ''' _noWaitMode is set to False just before the test, CloseFileAddDialog is always invoked here.
    ''' Errors are swallowed.
    ''' </summary>
    Private Sub FinishLoading()
        Try
            txControlEditor.ClearUndo()
            LoadDefault()
            pbarProgress.Enabled = False
            _isFileAddOpen = False
            ShowStatusText(App.Resources2.Strings2.Message178())
            _noWaitMode = False
            ResetPageLayout()
            If _noWaitMode = False Then
                Dim closeDialog As New ResetUiState(AddressOf CloseFileAddDialog)
                Me.Invoke(closeDialog)
            End If


        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Hides the add dialog to near-zero opacity and restores the minimized main window. It then
    ''' shows the message in an exclamation box with the shared caption and sets full opacity back.
    ''' If ShowMessageBox throws, the opacity is not restored.
    ''' </summary>
    Private Sub ShowWarning(ByVal message As String)

        _addDialogWindow.Opacity = 0.01
        RestoreMinimizedWindow()
        ShowMessageBox(message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        _addDialogWindow.Opacity = 1

    End Sub

    ''' <summary>
    ''' The message argument is not used. One of two fixed texts is shown, depending on whether the
    ''' SpeechKit number property read here equals 4.
    ''' </summary>
    Private Sub ShowLoadError(ByVal message As String)
        _addDialogWindow.Opacity = 0.01
        RestoreMinimizedWindow()
        If synth.GetNumberProperty(Chant.Shared.ChantNumberProperty.EngineInUse) = 4 Then
            ShowMessageBox(App.Resources2.Strings2.Message133(), App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Else
            ShowMessageBox(App.Resources2.Strings2.Message171(), App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        _addDialogWindow.Opacity = 1

    End Sub
    ''' <summary>
    ''' The given text is shown between two fixed message texts, joined with a separator string.
    ''' </summary>
    Private Sub ShowMessage(ByVal message As String)
        _addDialogWindow.Opacity = 0.01
        RestoreMinimizedWindow()
        ShowMessageBox(App.Resources2.Strings2.Message131() & ResourceStrings.StringLookup.GetString(196) & message & App.Resources2.Strings2.Message130(), App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        _addDialogWindow.Opacity = 1
    End Sub


    ''' <summary>
    ''' Same steps as ShowWarning: dim the add dialog, restore the window, show the message, restore
    ''' opacity.
    ''' </summary>
    Private Sub ShowErrorMessage(ByVal message As String)
        _addDialogWindow.Opacity = 0.01
        RestoreMinimizedWindow()
        ShowMessageBox(message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        _addDialogWindow.Opacity = 1
    End Sub

End Class
