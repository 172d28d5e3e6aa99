Imports System.IO

Partial Public Class MainForm
  Inherits System.Windows.Forms.Form

#Region ""

  Private _pronunciationEditor As PronunciationEditor
  ''' <summary>
  ''' Names collected by CollectBookmarkNames; it is cleared at the start of every scan.
  ''' </summary>
  Public bookmarkList As List(Of String)
  Public dresult As ResultDialog
  ''' <summary>
  ''' Kept across batch items so the answer to the audio dialog applies to every item after the
  ''' first.
  ''' </summary>
  Private _dialogResult As DialogResult

#End Region

#Region " Public Methods   "

  ''' <summary>
  ''' Rebuilds bookmarkList from allText. For engine type 4 it collects text between bookmark
  ''' markers, otherwise between song markers, and only the first branch that applies runs. Any
  ''' exception ends the scan silently, keeping the names found so far.
  ''' </summary>
  Private Sub CollectBookmarkNames(ByVal allText As String)
    Try
      Try
        Me.bookmarkList.Clear()
      Catch ex As Exception
        'do nothing
      End Try
      Dim textString As String
      Dim position As Integer
      ' This branch ends with Exit Sub, so the song scan below never runs for this engine type.
      If Me.GetSpeechEngine().GetNumberProperty(Chant.Shared.ChantNumberProperty.EngineInUse) = 4 Then
        While allText.Contains(ResourceStrings.StringLookup.GetString(10218))
          position = 0

          'Search bookmark
          textString = allText.Substring(allText.IndexOf(ResourceStrings.StringLookup.GetString(10218)), ResourceStrings.StringLookup.GetString(25940).Length)
          position = allText.IndexOf(ResourceStrings.StringLookup.GetString(10218))
          If textString.Equals(ResourceStrings.StringLookup.GetString(25940), StringComparison.CurrentCultureIgnoreCase) Then
            ' Skips the marker plus one more character, then keeps everything up to the first
            ' closing marker as the name.
            textString = allText.Substring(position + ResourceStrings.StringLookup.GetString(25940).Length + 1)
            If textString.Contains(ResourceStrings.StringLookup.GetString(25954)) Then
              textString = textString.Substring(0, textString.IndexOf(ResourceStrings.StringLookup.GetString(25954)))
              ' A name that itself contains the search string would run into a following marker,
              ' so it is not added.
              If Not textString.Contains(ResourceStrings.StringLookup.GetString(10218)) Then
                If Not IsTextEmptyOrSpace(textString) Then Me.bookmarkList.Add(textString)
              End If
            End If
          End If
          ' Drops the text up to the end of this marker's length from the found position, so the
          ' next pass finds the next occurrence.
          allText = allText.Substring(position + ResourceStrings.StringLookup.GetString(25940).Length)
        End While
        Exit Sub
      End If

      'SONG
      While allText.Contains(ResourceStrings.StringLookup.GetString(3560))
        position = 0
        ' Same completeness test as the bookmark branch, using the song marker's length.
        textString = allText.Substring(allText.IndexOf(ResourceStrings.StringLookup.GetString(3560)), ResourceStrings.StringLookup.GetString(20576).Length)
        position = allText.IndexOf(ResourceStrings.StringLookup.GetString(3560))
        If textString.Equals(ResourceStrings.StringLookup.GetString(20576), StringComparison.CurrentCultureIgnoreCase) Then
          textString = allText.Substring(position + ResourceStrings.StringLookup.GetString(20576).Length + 1)
          If textString.Contains(ResourceStrings.StringLookup.GetString(25424)) Then
            textString = textString.Substring(0, textString.IndexOf(ResourceStrings.StringLookup.GetString(25424)))
            If Not textString.Contains(ResourceStrings.StringLookup.GetString(20650)) Then
              If Not IsTextEmptyOrSpace(textString) Then Me.bookmarkList.Add(textString)
            End If
          End If
        End If
        ' Advances only one character past the match, so every occurrence, including one inside a
        ' rejected match, is examined on a later pass.
        allText = allText.Substring(position + 1)
      End While
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Walks the checked items of lvwOpenedFileList from SegmentCount and loads each into the editor
  ''' according to its type column. It then speaks the item or converts it to audio. Missing,
  ''' unloadable or empty items are skipped. Normally one non-empty item is handled per call and
  ''' SegmentCount records where to resume; once SegmentCount passes the last index, all mode flags
  ''' reset.
  ''' </summary>
  Private Sub StartProcessing(Optional ByVal conversionIndex As Integer = -1)
    Dim dataStorageObject As DataStore
    ' If HasCheckedFileLeft fails, both modes are switched off and no item is touched.
    If (Not (HasCheckedFileLeft(Nothing))) Then
      Me._autoSpeak = False
      Me._audioConvertMode = False
      Me._audioDialogShown = False
    Else
      Me.RemoveInactivePlaceholder()
      If (Not (PrepareBatchConversion())) Then
        Me._autoSpeak = False
        Me._audioConvertMode = False
        Me._audioDialogShown = False
        Exit Sub
      End If
      Me._useFormattedText = False
      ' A fresh batch starts at 0; later calls resume after the last item handled.
      For bookIndex As Int32 = Me.SegmentCount To Me.lvwOpenedFileList.Items.Count - 1
        If Me.lvwOpenedFileList.Items(bookIndex).Checked = True Then
          Me.ShowStatusText(App.Resources2.Strings2.Message176() & ResourceStrings.StringLookup.GetString(25306) & CType(Me.lvwOpenedFileList.Items(bookIndex).Tag, DataStore).SourceFile)
          Try
            dataStorageObject = CType(Me.lvwOpenedFileList.Items(bookIndex).Tag, DataStore)
            ' A missing source file is skipped and SegmentCount moves past it, so a later call
            ' does not retry it.
            If (File.Exists(dataStorageObject.SourceFile) = False) Then
              Me.SegmentCount = (bookIndex + 1)
              Continue For
            End If
            ' The editor is cleared first so an item whose loader leaves nothing is caught by the
            ' empty-text check below.
            Me.txControlEditor.ResetContents()
            Me.Refresh()
            Me._currentFilePath = dataStorageObject.SourceFile
            ' The text of the type column picks the loader. The options are a plain text read, an
            ' HTML load, web page text, two kinds of packaged file, or PDF conversion.
            If Me.lvwOpenedFileList.Items(bookIndex).SubItems(2).Text.Equals(ResourceStrings.StringLookup.GetString(24426), StringComparison.CurrentCultureIgnoreCase) Then
              Me.txControlEditor.Text = File.ReadAllText(dataStorageObject.SourceFile)
            ElseIf Me.lvwOpenedFileList.Items(bookIndex).SubItems(2).Text.Equals(ResourceStrings.StringLookup.GetString(24448), StringComparison.CurrentCultureIgnoreCase) Then
              Try
                Me.txControlEditor.Load(dataStorageObject.SourceFile, TXTextControl.StreamType.HTMLFormat)
              Catch ex As Exception
                Me.txControlEditor.Text = File.ReadAllText(dataStorageObject.SourceFile)
              End Try

            ElseIf Me.lvwOpenedFileList.Items(bookIndex).SubItems(2).Text.Equals(ResourceStrings.StringLookup.GetString(25218), StringComparison.CurrentCultureIgnoreCase) Then
              Me.LoadWebPageText(dataStorageObject.SourceFile)

            ElseIf Me.lvwOpenedFileList.Items(bookIndex).SubItems(2).Text.Equals(ResourceStrings.StringLookup.GetString(25962), StringComparison.CurrentCultureIgnoreCase) Then
              Me.LoadWebPageText(dataStorageObject.SourceFile)

            ElseIf Me.lvwOpenedFileList.Items(bookIndex).SubItems(2).Text.Equals(ResourceStrings.StringLookup.GetString(22600), StringComparison.CurrentCultureIgnoreCase) Then
              ' A failed packaged load skips the item without advancing SegmentCount. The second
              ' packaged type also unchecks the item.
              If (Me.LoadDocument(dataStorageObject.SourceFile, ResourceStrings.StringLookup.GetString(25196), Nothing)) = False Then
                Continue For
              End If

            ElseIf Me.lvwOpenedFileList.Items(bookIndex).SubItems(2).Text.Equals(ResourceStrings.StringLookup.GetString(24522), StringComparison.CurrentCultureIgnoreCase) Then
              If (Me.LoadDocument(dataStorageObject.SourceFile, ResourceStrings.StringLookup.GetString(25206), Nothing)) = False Then
                Me.lvwOpenedFileList.Items(bookIndex).Checked = False
                Continue For
              End If
            ElseIf Me.lvwOpenedFileList.Items(bookIndex).SubItems(2).Text.Equals(ResourceStrings.StringLookup.GetString(24570), StringComparison.CurrentCultureIgnoreCase) Then
              ' A stored password is passed to the PDF conversion only when one is set.
              If Not (IsNothing(dataStorageObject.password)) Then
                If False = Me.ConvertPdfToText(dataStorageObject.SourceFile, True, dataStorageObject.password) Then
                  Continue For
                End If
              Else
                If False = Me.ConvertPdfToText(dataStorageObject.SourceFile, False, Nothing) Then
                  Continue For
                End If
              End If

            End If
            Me.lblTitle.Text = Me.lvwOpenedFileList.Items(bookIndex).SubItems(1).Text
            Me.ResetPageLayout()
            ' An empty item is marked with a status and skipped, with SegmentCount moved past it.
            ' The exception is audio-convert mode with SegmentCount 0, where it falls through to
            ' the check further down.
            If String.IsNullOrEmpty(Me.txControlEditor.Text.Trim) = True Then
              Try
                ' The condition is True when not converting or when SegmentCount is nonzero. For
                ' example, speaking at SegmentCount 0 gives (False And True) = False, which
                ' compares equal to False, so the item is skipped.
                If ((Me._audioConvertMode And (Me.SegmentCount = 0)) = False) Then
                  Me.RestoreMinimizedWindow()
                  Me.SegmentCount = (bookIndex + 1)
                  Me._confirmStopOnCheck = False
                  Me._isSelectionChanging = True
                  Me.lvwOpenedFileList.Items(bookIndex).Selected = True
                  Me._confirmStopOnCheck = True
                  Me.lvwOpenedFileList.EnsureVisible(bookIndex)
                  Me.HighlightOpenedFile("")
                  Me.SetFileStatus(Me._currentFilePath, ResourceStrings.StringLookup.GetString(25994))
                  Continue For
                End If
              Catch ex As Exception
              End Try
            End If
            ' The programmatic selection is bracketed by _confirmStopOnCheck False/True and
            ' _isSelectionChanging True, so it can be told apart from a user's click.
            Me._currentFileIndex = bookIndex
            Me._confirmStopOnCheck = False
            Me._isSelectionChanging = True
            Me.lvwOpenedFileList.Items(bookIndex).Selected = True
            Me._confirmStopOnCheck = True
            Me.lvwOpenedFileList.EnsureVisible(bookIndex)
            Me.HighlightOpenedFile("")
            If (Me._audioConvertMode = True) Then
              If (Not (Me._audioDialogShown)) Then
                ' A conversionIndex of -1, the default, uses the AudioDialog constructor without
                ' an index.
                If (conversionIndex <> -1) Then
                  Me.audioDialog = New AudioDialog(conversionIndex, Me.GetSpeechEngine())
                Else
                  Me.audioDialog = New AudioDialog(Me.GetSpeechEngine())
                End If
                Me._dialogResult = Me.audioDialog.ShowDialog(Me)
              End If
              If (Me._dialogResult = Windows.Forms.DialogResult.OK) Then
                Me.OutputFolder = Path.Combine(Me.settings.destDir, ResourceStrings.StringLookup.GetString(25318))
                If (Directory.Exists(Me.OutputFolder) = False) Then
                  Call Directory.CreateDirectory(Me.OutputFolder)
                  Dim dir As DirectoryInfo = New DirectoryInfo(Me.OutputFolder)
                  dir.Attributes = dir.Attributes Or FileAttributes.Hidden
                End If

                Me._audioDialogShown = True
                Me._currentFileIndex = bookIndex
                ' The name is built from destDir, the title cut at its last occurrence of the
                ' extension string, that string again, and the chosen format. A title without that
                ' string gives LastIndexOf -1, so Substring throws and the catch below reports it.
                Me.convertToFileName = String.Concat(Me.settings.destDir.TrimEnd("\"c), ResourceStrings.StringLookup.GetString(10218), Me.lblTitle.Text.Substring(0, Me.lblTitle.Text.LastIndexOf(ResourceStrings.StringLookup.GetString(358))), ResourceStrings.StringLookup.GetString(358), audioDialog.cbxFormat.SelectedItem.ToString())
                If (String.IsNullOrEmpty(Me.txControlEditor.Text.Trim) = True) And (Me.SegmentCount = 0) Then
                  Me.SegmentCount = (bookIndex + 1)
                  Me._confirmStopOnCheck = False
                  Me._isSelectionChanging = True
                  Me.lvwOpenedFileList.Items(bookIndex).Selected = True
                  Me._confirmStopOnCheck = True
                  Me.lvwOpenedFileList.EnsureVisible(bookIndex)
                  Me.HighlightOpenedFile("")
                  Me.SetFileStatus(Me._currentFilePath, ResourceStrings.StringLookup.GetString(25994))
                  Continue For
                Else
                  ' For the first format, the last path part of convertToFileName gets its
                  ' extension replaced and is written into the hidden OutputFolder. For example,
                  ' with length 20 and the last separator at 9, endPosition is 19 and 10
                  ' characters from index 10 are taken.
                  If (Me.audioDialog.cbxFormat.SelectedIndex = 0) Then
                    Dim startPosition As Int32 = Me.convertToFileName.LastIndexOf(ResourceStrings.StringLookup.GetString(10218))
                    Dim endPosition As Int32 = (Me.convertToFileName.Length - 1)
                    Dim convertToFileNameBackup As String = Me.convertToFileName.Substring((startPosition + 1), (endPosition - startPosition))
                    If (convertToFileNameBackup.Contains(ResourceStrings.StringLookup.GetString(358))) Then
                      convertToFileNameBackup = convertToFileNameBackup.Substring(0, convertToFileNameBackup.LastIndexOf(ResourceStrings.StringLookup.GetString(358))) + ResourceStrings.StringLookup.GetString(364)
                    End If

                    ' If the target exists and OverwriteAll was not chosen, convertToFileName gets
                    ' the name from RenameFile. SpeakToFile here still receives the OutputFolder
                    ' path built above.
                    If (File.Exists(Me.convertToFileName) And Not (Me.dresult = ResultDialog.OverwriteAll)) Then
                      Dim fileRename As New RenameFile(Me.convertToFileName, False)
                      Dim fileSpecialPath As String = Me.convertToFileName
                      Dim fileDirectory As String = Path.GetDirectoryName(fileSpecialPath)
                      Dim fileExtension As String = Path.GetExtension(fileSpecialPath)
                      Me.convertToFileName = fileDirectory.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(10218) & fileRename.RenameFileName(Path.GetFileNameWithoutExtension(Me.convertToFileName)) & fileExtension
                      SpeakToFile(Me.OutputFolder.TrimEnd("\"c) + ResourceStrings.StringLookup.GetString(10218) + convertToFileNameBackup)
                    Else
                      SpeakToFile(Me.OutputFolder.TrimEnd("\"c) + ResourceStrings.StringLookup.GetString(10218) + convertToFileNameBackup)
                    End If
                  ElseIf (File.Exists(Me.convertToFileName) And Not (Me.dresult = ResultDialog.OverwriteAll)) Then
                    Dim fileRename As New RenameFile(Me.convertToFileName, False)
                    Dim fileSpecialPath As String = Me.convertToFileName
                    Dim fileDirectory As String = Path.GetDirectoryName(fileSpecialPath)
                    Dim fileExtension As String = Path.GetExtension(fileSpecialPath)
                    Me.convertToFileName = fileDirectory.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(10218) & fileRename.RenameFileName(Path.GetFileNameWithoutExtension(Me.convertToFileName)) & fileExtension
                    SpeakToFile(Me.convertToFileName)
                  Else
                    SpeakToFile(Me.convertToFileName)
                  End If
                End If
              ElseIf (Me._dialogResult = Windows.Forms.DialogResult.Cancel) Then
                ' Cancel switches off both modes; SegmentCount is still advanced below and the
                ' loop exits.
                Me._audioConvertMode = False
                Me._autoSpeak = False

              End If
            ElseIf (Me._autoSpeak = True) Then
              Me.SpeakCurrentFile()
            End If
            Me.SegmentCount = (bookIndex + 1)
            ' The loop exits after one item unless audio conversion is running with
            ' HasSyntaxError set.
            If (((Me._audioConvertMode = True) And (Me.HasSyntaxError = True)) = False) Then
              Exit For
            End If
          Catch ex As Exception
            ' Errors are reported per item, with the file dialog's opacity lowered while the
            ' message box is shown. The loop then goes on to the next item without advancing
            ' SegmentCount for this one.
            Me.SetFileDialogOpacity(0.01)
            Me.RestoreMinimizedWindow()
            Me.ShowMessageBox(ex.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.SetFileDialogOpacity(1.0)
          End Try
        End If
      Next
      ' Once past the last index, the flags and _dialogResult are reset so the next batch shows
      ' the audio dialog again.
      If (Me.SegmentCount > (Me.lvwOpenedFileList.Items.Count - 1)) Then
        Me._autoSpeak = False
        Me._audioConvertMode = False
        Me._audioDialogShown = False
        Me._dialogResult = Windows.Forms.DialogResult.Cancel
      End If
    End If
  End Sub

  ''' <summary>
  ''' Opens _pronunciationEditor with the selected editor text as its initial word, but only once
  ''' the form is loaded and a voice is listed. Calls from other threads are marshalled through
  ''' Invoke. While speech is running, it records the request in callDialogAfterStop and stops the
  ''' speech instead of opening the editor.
  ''' </summary>
  Private Sub OpenPronunciationEditor()
    If Not Me._isLoaded Then
      Exit Sub
    End If
    If Me.InvokeRequired Then
      Me.Invoke(New RetryCallback(AddressOf OpenPronunciationEditor))
      Exit Sub
    End If
    Try
      If Me.cboSpeakingVoice.Items.Count = 0 Then
        Me.ShowNoVoicesWarning()
        Exit Sub
      End If
      ' start is False when no conversion is running here; a speaking prfReader is stopped
      ' instead, and the editor is not opened in this call.
      If Not Me.start Then
        If Not IsNothing(Me.prfReader) AndAlso Me.prfReader.start Then
          Me.callDialogAfterStop = ResourceStrings.StringLookup.GetString(26062)
          Me.prfReader.StopSpeak()
          Exit Sub
        End If
        ' The menu item is disabled before the modal ShowDialog, which blocks until the editor
        ' closes.
        Me.tmrWaitSpell.Enabled = False
        Me._pronunciationEditor.InitialWord = CStr(IIf(Me.txControlEditor.Selection.Length > 0, Me.txControlEditor.Selection.Text.Trim(), String.Empty))
        Me._pronunciationEditor.ShowDialog()
        Exit Sub
      End If
      ' The session is marked interrupted before the question is asked, and this method does not
      ' reset it if the user answers No.
      AppState.SpeechSession.IsInterrupted = True
      Me.RestoreMinimizedWindow()
      If Me.ShowMessageBox(App.Resources2.Strings2.Message159(), App.Resources2.Strings2.Message180(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
        Me.callDialogAfterStop = ResourceStrings.StringLookup.GetString(26062)
        Me.StopConversion(False)
      End If
    Catch ex As Exception
      ' Any exception in this method ends with OnSpeechHasEvent attached to the engine's HasEvent
      ' event.
      AddHandler Me.GetSpeechEngine().HasEvent, AddressOf OnSpeechHasEvent
    End Try
  End Sub

#End Region

End Class
