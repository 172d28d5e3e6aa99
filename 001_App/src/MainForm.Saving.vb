Imports System.IO
Imports System.Threading
Imports TXTextControl
Imports Chant.Shared
Imports App.Resources2

Partial Public Class MainForm
    Inherits Form

#Region "MainForm" '--> Class Level Constant/Variable <--

    Private _audioDialogShown As Boolean
    Private _savedTitle As String

    ''' <summary>
    ''' Called with True when playback pauses and with False when it resumes; skipped when Nothing.
    ''' </summary>
    Private _pausedCallback As PausedEvtEventHandler

#End Region '--> Class Level Constant/Variable <--

#Region "MainForm"
    ''' <summary>
    ''' Writes the editor content back to _currentFilePath in the format ContentType reports, then
    ''' rebuilds that file's list entry in the same position so its checked state and converted-file
    ''' link survive. Any path that cannot be written in place goes through SaveDocumentAs.
    ''' </summary>
    Private Sub SaveCurrentFile()
        Try
            Dim storedItem As DataStore
            Dim displayTitle As String
            Dim checked As Boolean
            Dim index As Integer
            Dim oldStore As DataStore
            Dim info As System.IO.FileInfo
            checked = False
            index = 0
            oldStore = Nothing

            ' An empty path, an empty file list or a path equal to this lookup string has no
            ' writable target, so Save As is used.
            If String.IsNullOrEmpty(_currentFilePath) OrElse lvwOpenedFileList.Items.Count = 0 OrElse _currentFilePath.Equals(ResourceStrings.StringLookup.GetString(22474)) Then
                SaveDocumentAs()
                Exit Sub
            End If
            info = New FileInfo(_currentFilePath)
            ' Read-only or missing files cannot be overwritten, so they also go through Save As.
            If info.IsReadOnly Or Not info.Exists Then
                SaveDocumentAs()
                Exit Sub
            End If
            ' Files with this extension are never written in place.
            If Path.GetExtension(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23860), System.StringComparison.CurrentCultureIgnoreCase) Then
                SaveDocumentAs()
                Exit Sub
            End If
            ' Each content type picks its writer. On a write error, the message is shown and the
            ' method returns before the list is touched.
            If ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(8256)) Then
                Try
                    txControlEditor.Save(_currentFilePath, StreamType.RichTextFormat)
                Catch ex As Exception
                    ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End Try
            ElseIf ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23784)) Then
                Try
                    txControlEditor.Save(_currentFilePath, StreamType.HTMLFormat)
                Catch ex As Exception
                    ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End Try
            ElseIf ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23848)) Or ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23834)) Or ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23822)) Then
                Try
                    SaveTextFile(_currentFilePath, txControlEditor.Text)
                Catch ex As Exception
                    ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End Try
            ElseIf ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23796)) Then
                Try
                    SaveEditorByFormat(_currentFilePath, txControlEditor.Text, ResourceStrings.StringLookup.GetString(25196))
                Catch ex As Exception
                    ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End Try
            ElseIf ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23808)) Then
                Try
                    SaveEditorByFormat(_currentFilePath, txControlEditor.Text, ResourceStrings.StringLookup.GetString(25206))
                Catch ex As Exception
                    ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End Try
            End If
            ' Finds the entry for this file and removes it, keeping its checked flag, DataStore
            ' and position. For example, a match at position 3 sets index to 3, and the new item
            ' is later inserted at 3. If nothing matches, index stays 0, checked stays False and
            ' oldStore stays Nothing.
            If System.IO.File.Exists(_currentFilePath) Then
                For intDataStoreIndex As Integer = 0 To lvwOpenedFileList.Items.Count - 1
                    storedItem = CType(lvwOpenedFileList.Items(intDataStoreIndex).Tag, DataStore)
                    If storedItem.SourceFile.Equals(_currentFilePath, System.StringComparison.CurrentCultureIgnoreCase) Then
                        checked = lvwOpenedFileList.Items(intDataStoreIndex).Checked
                        oldStore = CType(lvwOpenedFileList.Items(intDataStoreIndex).Tag, DataStore)
                        ' Removing the item while looping is allowed only because Exit For follows
                        ' straight away.
                        lvwOpenedFileList.Items.RemoveAt(intDataStoreIndex)
                        lvwOpenedFileList.Refresh()
                        index = intDataStoreIndex
                        Exit For
                    End If
                Next
            ElseIf Path.GetFileName(_currentFilePath).StartsWith(ResourceStrings.StringLookup.GetString(22474)) And System.IO.Path.GetExtension(_currentFilePath).Equals("") Then
                For itemIndex As Integer = 0 To lvwOpenedFileList.Items.Count - 1
                    storedItem = CType(lvwOpenedFileList.Items(itemIndex).Tag, DataStore)
                    If storedItem.SourceFile.Equals(_currentFilePath, System.StringComparison.CurrentCultureIgnoreCase) Then
                        checked = lvwOpenedFileList.Items(itemIndex).Checked
                        oldStore = CType(lvwOpenedFileList.Items(itemIndex).Tag, DataStore)
                        lvwOpenedFileList.Items.RemoveAt(itemIndex)
                        lvwOpenedFileList.Refresh()
                        index = itemIndex
                        Exit For
                    End If
                Next
            End If
            ' The entry is rebuilt only for a file on disk, with columns added in a fixed order:
            ' blank first column, display name, type label, size, converted file name.
            If System.IO.File.Exists(_currentFilePath) Then
                Dim newItem As ListViewItem
                newItem = New ListViewItem("")
                ' Inserting at the saved index keeps the list order, since the old item at that
                ' position was just removed.
                lvwOpenedFileList.Items.Insert(index, newItem)
                displayTitle = GetFormattedTitle(_currentFilePath)
                newItem.SubItems.Add(displayTitle)
                Try
                    ' A new DataStore is built only when an old entry was found, and it carries
                    ' over the converted file and file list. If no entry was found, or
                    ' CreateDataStore throws, the Tag stays Nothing.
                    If Not IsNothing(oldStore) Then
                        newItem.Tag = CreateDataStore(_currentFilePath, oldStore.ConvertedFile, False, True, Nothing, oldStore.FileList, Nothing)
                    End If
                Catch ex As Exception
                    newItem.Tag = Nothing
                End Try
                newItem.ToolTipText = _currentFilePath
                Call RegisterOpenedFile(_currentFilePath)
                newItem.Name = _currentFilePath
                newItem.Checked = checked
                ' Reloads the saved file into the editor so it shows what was written, then adds
                ' the type label that matches the content type.
                Try
                    If ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(8256)) Then
                        If Not start Then
                            txControlEditor.Load(_currentFilePath, StreamType.RichTextFormat)
                        End If
                        newItem.SubItems.Add(ResourceStrings.StringLookup.GetString(24426))
                    ElseIf ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23784)) Then
                        If Not start Then
                            Try
                                ' If the HTML cannot be loaded, the raw file text is shown
                                ' instead, and the HTML label is still added.
                                txControlEditor.Load(_currentFilePath, StreamType.HTMLFormat)

                            Catch ex As Exception
                                txControlEditor.Text = System.IO.File.ReadAllText(_currentFilePath)
                            End Try
                        End If
                        newItem.SubItems.Add(ResourceStrings.StringLookup.GetString(24448))
                    ElseIf ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23848)) Or ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23834)) Or ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23822)) Then
                        If Not start Then
                            LoadWebPageText(_currentFilePath)
                        End If
                        newItem.SubItems.Add(ResourceStrings.StringLookup.GetString(25218))

                    ElseIf ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23796)) Then
                        If Not start Then
                            If Not LoadDocument(_currentFilePath, ResourceStrings.StringLookup.GetString(25196), Nothing) Then
                                RestoreMinimizedWindow()
                                ShowMessageBox(Strings2.Message145(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                            End If
                        End If
                        newItem.SubItems.Add(ResourceStrings.StringLookup.GetString(22600))

                    ElseIf ContentType(_currentFilePath).Equals(ResourceStrings.StringLookup.GetString(23808)) Then
                        If Not start Then
                            If Not LoadDocument(_currentFilePath, ResourceStrings.StringLookup.GetString(25206), Nothing) Then
                                RestoreMinimizedWindow()
                                ShowMessageBox(Strings2.Message145(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                            End If
                        End If
                        newItem.SubItems.Add(ResourceStrings.StringLookup.GetString(24522))
                    End If
                Catch ex As Exception
                    ' The file dialog is made almost transparent while the error box is shown,
                    ' then restored to full opacity.
                    SetFileDialogOpacity(0.01)
                    RestoreMinimizedWindow()
                    ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    SetFileDialogOpacity(1)
                End Try
                ' Reads the size again after the save so the size column shows the new length. The
                ' converted-file column stays blank unless the linked converted file still exists.
                info = New FileInfo(_currentFilePath)
                newItem.SubItems.Add(FormatFileSize(info.Length))
                If IsNothing(oldStore) Then
                    newItem.SubItems.Add("")
                Else
                    If Not File.Exists(oldStore.ConvertedFile) Then
                        newItem.SubItems.Add("")
                    Else
                        newItem.SubItems.Add(Path.GetFileName(oldStore.ConvertedFile))
                    End If
                End If
                newItem.ImageIndex = GetExtensionIconIndex(_currentFilePath)
                ' The list view is refreshed before the new item is selected.
                Call UpdateFileListView()
                newItem.Selected = True
                If Not start Then
                    lblTitle.Text = displayTitle
                End If
            End If
            ' These run even when no list entry was rebuilt.
            Call RefreshFileState()
            Call HighlightOpenedFile(_currentFilePath)
        Catch ex As Exception
            ' Only an exception whose message has this exact start and end is reported. All other
            ' exceptions are dropped without a message.
            If ex.Message.StartsWith("A type initializer threw an exception. ---> System.Runtime.InteropServices.COMException (") And ex.Message.EndsWith(") is returned by ") Then
                ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Shows one list entry in bold by resetting any bold entries to regular and then making the
    ''' entry whose key equals itemKey bold.
    ''' </summary>
    Private Sub HighlightActiveItem(ByVal itemKey As String)


        Try
            Dim index As Integer
            For n As Integer = 0 To lvwOpenedFileList.Items.Count - 1
                ' Font.Equals compares by value, so only entries drawn in this face at size 10
                ' bold are reset to regular.
                If lvwOpenedFileList.Items(n).Font.Equals((New System.Drawing.Font(ResourceStrings.StringLookup.GetString(22430), 10, FontStyle.Bold))) Then
                    lvwOpenedFileList.Items(n).Font = New System.Drawing.Font(ResourceStrings.StringLookup.GetString(22430), 10, FontStyle.Regular)
                End If
            Next
            ' IndexOfKey matches the item Name, which SaveCurrentFile sets to the file path. If no
            ' item has that key, it returns -1 and nothing is made bold.
            index = lvwOpenedFileList.Items.IndexOfKey(itemKey)
            If Not index = -1 Then
                lvwOpenedFileList.Items(index).Font = New System.Drawing.Font(ResourceStrings.StringLookup.GetString(22430), 10, FontStyle.Bold)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Flips between paused and running on each call. The toolbar and menu changes depend on
    ''' whether speech (speak True) or a conversion is in progress, and _pausedCallback is told
    ''' about the new state.
    ''' </summary>
    Private Sub TogglePause()
        ' pause_event is set on both pause and resume.
        AppState.SpeechSession.pause_event = True
        If pause = 0 Then
            GetSpeechEngine().PausePlayback()
            If speak = True Then
                tstrpPause.Visible = False
                tstrpbSpeakOption.Visible = True
                tstrpbSpeakCurrentFile.Enabled = False
                tstrpbSpeakCurrentPosition.Enabled = False
                tstrpbSpeakHighlightedText.Enabled = False
                ' Stored so the status text shown on resume can name the item that was playing.
                _savedTitle = lblTitle.Text
                pnlStatusSettings.Enabled = False
            Else
                tstrpPause.Visible = False
                tstrpbConvertToAudio.Visible = True
            End If
            If _pausedCallback IsNot Nothing Then
                _pausedCallback.Invoke(True)
            End If
            Call ShowStatusText(Strings2.PausedText())
            pause = 1
            mnuPause.Text = Strings2.Message148()
            mnuPause.Enabled = True
            mnuStop.Enabled = True
        ElseIf pause = 1 Then
            ' This callback is unregistered before playback resumes.
            GetSpeechEngine().UnregisterCallback(ChantCallback.AudioStart)
            GetSpeechEngine().ResumePlayback()
            If speak = True Then
                tstrpbSpeakOption.Visible = False
                tstrpPause.Visible = True
                tstrpbStop.Enabled = True
                pnlStatusSettings.Enabled = True
                Call ShowStatusText(Strings2.Message179() + " playing: " + _savedTitle)
            Else
                tstrpbConvertToAudio.Visible = False
                tstrpPause.Visible = True
                tstrpbStop.Enabled = True
                pbarProgress.ProgressBar.Visible = True
                ' The status text is built from the output format in settings and the target file
                ' name, so settings must be set before a conversion is resumed.
                Call ShowStatusText(Strings2.Message175() + " conversion to " + settings.outputFormat + " as " + convertToFileName)
            End If
            If _pausedCallback IsNot Nothing Then
                _pausedCallback.Invoke(False)
            End If
            pause = 0
            mnuPause.Text = Strings2.Message149()
            mnuPause.Enabled = True
            mnuStop.Enabled = True
        End If
    End Sub

#Region "MainForm"
    ''' <summary>
    ''' Ends speech playback or a conversion and resets the shared playback state. The confirmation
    ''' dialog appears only when a conversion is stopped from the pause button.
    ''' </summary>
    Private Sub StopConversion(Optional ByVal tstrpButtonPauseAudio As Boolean = False)
        If tstrpButtonPauseAudio = True And speak = False Then
            Try
                Dim answer As DialogResult
                _stopConversionDialog = New StopConversionProcess
                answer = _stopConversionDialog.ShowDialog(Me)

                If Not (IsNothing(_stopConversionDialog)) Then
                    _stopConversionDialog.Dispose()
                    _stopConversionDialog = Nothing
                End If

                ' Only Yes aborts the conversion thread and continues to the reset. Any other
                ' answer returns and leaves the conversion, pause, stopped and the controls
                ' unchanged.
                If answer = Windows.Forms.DialogResult.Yes Then
                    Try
                        If Not (_conversionThread Is Nothing) Then
                            If (_conversionThread.IsAlive) Then
                                _conversionThread.Abort()
                            End If
                        End If
                    Catch ex As ThreadAbortException

                    End Try
                Else
                    Exit Sub
                End If
            Catch ex As Exception

            End Try
        End If

        pause = 0
        stopped = True
        _autoSpeak = False

        ' When _keepState is True, the conversion mode and dialog flags survive the stop.
        If Not _keepState Then
            _audioConvertMode = False
            _audioDialogShown = False
        End If

        ' The progress timer is turned off before the engine is stopped, and the controls are
        ' reset last.
        Mp3Timer.Enabled = False
        HasPlaybackOffset = False
        GetSpeechEngine().StopPlayback()
        ResetPlaybackControls()
    End Sub
    ''' <summary>
    ''' Returns the position of the first list entry whose SourceFile exactly equals the lookup
    ''' string that SaveCurrentFile treats as needing Save As, or -1 when no entry has it. The match
    ''' here is case-sensitive, unlike the path matching in SaveCurrentFile.
    ''' </summary>
    Private Function FindUnsavedIndex() As Integer

        Dim retval As Integer = -1
        Dim store As DataStore
        Try
            For index As Integer = 0 To lvwOpenedFileList.Items.Count - 1
                store = DirectCast(lvwOpenedFileList.Items(index).Tag, DataStore)
                If store.SourceFile.Equals(ResourceStrings.StringLookup.GetString(22474)) Then
                    Return index
                End If
            Next
            retval = -1
        Catch ex As Exception

        End Try
        Return retval
    End Function
#End Region
End Class
