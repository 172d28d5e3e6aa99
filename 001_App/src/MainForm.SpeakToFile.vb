#Region " Imports "

Imports System.IO

Imports Chant.Shared
Imports App.Resources2

#End Region

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Variables "

    'Hidden folder that receives the intermediate audio files
    Private OutputFolder As String

    Private ChunkIndex As Integer
    ''' <summary>
    ''' Read only after DispatchSpeech and AddPronunciation have run. When True, SpeakToFile shows a
    ''' status message and stops before the engine is started.
    ''' </summary>
    Private HasSyntaxError As Boolean

    Public audioFormat As Integer

    'File name that is being written while converting
    Public convertingFileName As String

    ''' <summary>
    ''' One-shot flag. The retry methods clear it and reload the voice, the pronunciation list and
    ''' the slider values from the current controls.
    ''' </summary>
    Private bReloadVoiceDefaults As Boolean
    ''' <summary>
    ''' Set to True by CleanupAndReconvert. While True, SpeakToFile reads its text from
    ''' BuildFormattedText instead of the editor, and nothing here sets it back.
    ''' </summary>
    Private _useFormattedText As Boolean
    Private iTempPlayedSoFar As Integer
    Private FileCounter As Integer

#End Region

#Region " Speaking "

    ' Purpose: Asks for the audio format and the output file, then
    '          converts the text of the editor to that file.
    Private Sub ConvertText()

        ' CanStartConversion can veto the whole request before any state is touched.
        If Not CanStartConversion(Nothing) Then
            Exit Sub
        End If

        ' The button is disabled only when nothing is running. A click during a running conversion
        ' therefore reaches the TogglePause branch instead.
        If Not start Then
            tstrpbConvertToAudio.Enabled = False
        End If

        CurrentHeading = String.Empty
        speak = False

        If Not start Then

            ' Check whether the Windows audio service is running
            If Not CheckWindowsAudioService() Then
                tstrpbConvertToAudio.Enabled = True
                Exit Sub
            End If

            ' Nothing to convert
            If String.IsNullOrEmpty(txControlEditor.Text.Trim()) Then
                tstrpbConvertToAudio.Enabled = True
                Exit Sub
            End If

            ' A new dialog is built around the current engine each time. Its cbxFormat index 0
            ' selects the route through the hidden OutputFolder; every other index writes straight
            ' to the target file.
            audioDialog = New AudioDialog(GetSpeechEngine())

            If audioDialog.ShowDialog(Me) = DialogResult.OK Then

                IsBatchConversion = False

                ' Create the hidden folder for the intermediate files
                OutputFolder = Path.Combine(settings.destDir, ResourceStrings.StringLookup.GetString(25318))
                ' The folder is created and marked hidden only once. An existing folder is used as
                ' it is, and its attributes are not applied again.
                If Not Directory.Exists(OutputFolder) Then
                    Directory.CreateDirectory(OutputFolder)
                    Dim folderInfo As DirectoryInfo = New DirectoryInfo(OutputFolder)
                    folderInfo.Attributes = folderInfo.Attributes Or FileAttributes.Hidden
                End If

                ' A title equal to that resource string, or an empty title, means the text has no
                ' file of its own. The target name is then destDir plus a fixed resource name, and
                ' _currentFileIndex comes from FindUnsavedIndex.
                If lblTitle.Text = ResourceStrings.StringLookup.GetString(22474) Or lblTitle.Text = "" Then

                    ' The text has not been saved to a file
                    If audioDialog.cbxFormat.SelectedIndex = 0 Then

                        ' When IsOverwriteDeclined returns True, the user picks another name. An
                        ' empty answer from PromptRenamedFilename cancels the conversion without
                        ' any further change.
                        If IsOverwriteDeclined(settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(25330)) Then

                            Dim renamedFile As String = PromptRenamedFilename(settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(25330))
                            If renamedFile.Equals(String.Empty) Then
                                tstrpbConvertToAudio.Enabled = True
                                Exit Sub
                            End If

                            ' Takes everything after the last separator. For example, with the
                            ' separator at index 6 in a 14-character name, lastIndex is 13 and
                            ' Substring(7, 7) returns the last 7 characters. The part after the
                            ' final extension marker is then replaced by resource string 364.
                            Dim separatorIndex As Integer = renamedFile.LastIndexOf(ResourceStrings.StringLookup.GetString(10218))
                            Dim lastIndex As Integer = renamedFile.Length - 1
                            Dim baseName As String = renamedFile.Substring(separatorIndex + 1, lastIndex - separatorIndex)
                            If baseName.Contains(ResourceStrings.StringLookup.GetString(358)) Then
                                baseName = baseName.Substring(0, baseName.LastIndexOf(ResourceStrings.StringLookup.GetString(358))) & ResourceStrings.StringLookup.GetString(364)
                            End If

                            convertToFileName = renamedFile
                            _currentFileIndex = FindUnsavedIndex()
                            ' On the index-0 route the engine writes into the hidden folder under
                            ' that base name, while convertToFileName still holds the visible
                            ' target.
                            convertingFileName = OutputFolder.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(10218) & baseName
                            SpeakToFile(convertingFileName)

                        Else

                            ' No overwrite question was raised, so the fixed name is used directly
                            ' as the target.
                            convertToFileName = settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(25330)
                            _currentFileIndex = FindUnsavedIndex()
                            convertingFileName = OutputFolder.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(25360)
                            SpeakToFile(convertingFileName)

                        End If

                    Else

                        If IsOverwriteDeclined(settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(25360)) Then

                            Dim renamedFile As String = PromptRenamedFilename(settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(25360))
                            If renamedFile.Equals(String.Empty) Then
                                tstrpbConvertToAudio.Enabled = True
                                Exit Sub
                            End If

                            convertToFileName = renamedFile
                            _currentFileIndex = FindUnsavedIndex()
                            ' For formats other than index 0, the engine writes the target itself.
                            ' convertingFileName equals convertToFileName, so SpeakToFile checks
                            ' writability only once.
                            convertingFileName = renamedFile
                            SpeakToFile(renamedFile)

                        Else

                            convertToFileName = settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(25360)
                            _currentFileIndex = FindUnsavedIndex()
                            convertingFileName = settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(25360)
                            SpeakToFile(convertingFileName)

                        End If

                    End If

                Else

                    ' go through all the opened files
                    For openCounter As Integer = 0 To lvwOpenedFileList.Items.Count - 1

                        ' Each list item carries its DataStore in Tag. An item is chosen only if
                        ' both its source path and the title shown in column 1 match the current
                        ' file.
                        Dim currentDataItem As DataStore = CType(lvwOpenedFileList.Items(openCounter).Tag, DataStore)

                        ' look for current file in the list
                        If currentDataItem.SourceFile.Equals(_currentFilePath) And lvwOpenedFileList.Items(openCounter).SubItems(1).Text.Equals(lblTitle.Text) Then

                            ' A source file locked by another process stops the conversion with a
                            ' warning, after the window is restored so the message is visible.
                            If IsFileInUse(_currentFilePath) Then
                                RestoreMinimizedWindow()
                                Me.ShowMessageBox(Strings2.Message131() & ResourceStrings.StringLookup.GetString(8304) & lblTitle.Text & ResourceStrings.StringLookup.GetString(8312) & Strings2.Message124(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                tstrpbConvertToAudio.Enabled = True
                                Exit Sub
                            End If

                            ' The target is destDir, a separator, the title up to its last
                            ' extension marker (the whole title when it has none), the marker, and
                            ' the format text from the dialog.
                            Dim titleEnd As Integer = lblTitle.Text.LastIndexOf(ResourceStrings.StringLookup.GetString(358))
                            If titleEnd = -1 Then titleEnd = lblTitle.Text.Length
                            If IsOverwriteDeclined(settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(10218) & lblTitle.Text.Substring(0, titleEnd) & ResourceStrings.StringLookup.GetString(358) & audioDialog.cbxFormat.SelectedItem.ToString()) Then

                                Dim renamedFile As String = PromptRenamedFilename(settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(10218) & lblTitle.Text.Substring(0, titleEnd) & ResourceStrings.StringLookup.GetString(358) & audioDialog.cbxFormat.SelectedItem.ToString())
                                If renamedFile.Equals(String.Empty) Then
                                    tstrpbConvertToAudio.Enabled = True
                                    Exit Sub
                                End If

                                convertToFileName = renamedFile
                                ' The list position is stored so later progress and retry steps
                                ' can refer to this item.
                                _currentFileIndex = openCounter

                                If audioDialog.cbxFormat.SelectedIndex = 0 Then

                                    Dim separatorIndex As Integer = renamedFile.LastIndexOf(ResourceStrings.StringLookup.GetString(10218))
                                    Dim lastIndex As Integer = renamedFile.Length - 1
                                    Dim baseName As String = renamedFile.Substring(separatorIndex + 1, lastIndex - separatorIndex)
                                    If baseName.Contains(ResourceStrings.StringLookup.GetString(358)) Then
                                        baseName = baseName.Substring(0, baseName.LastIndexOf(ResourceStrings.StringLookup.GetString(358))) & ResourceStrings.StringLookup.GetString(364)
                                    End If

                                    convertingFileName = OutputFolder.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(10218) & baseName
                                    SpeakToFile(convertingFileName)

                                Else

                                    convertingFileName = renamedFile
                                    SpeakToFile(renamedFile)

                                End If

                            Else

                                _currentFileIndex = openCounter
                                convertToFileName = settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(10218) & lblTitle.Text.Substring(0, titleEnd) & ResourceStrings.StringLookup.GetString(358) & audioDialog.cbxFormat.SelectedItem.ToString()

                                If audioDialog.cbxFormat.SelectedIndex = 0 Then

                                    ' Same base-name rule as the manual split above. The file name
                                    ' is replaced after its last marker, and then placed under
                                    ' OutputFolder.
                                    Dim baseName As String = Path.GetFileName(convertToFileName)
                                    If baseName.Contains(ResourceStrings.StringLookup.GetString(358)) Then
                                        baseName = baseName.Substring(0, baseName.LastIndexOf(ResourceStrings.StringLookup.GetString(358))) & ResourceStrings.StringLookup.GetString(364)
                                    End If

                                    convertingFileName = Path.Combine(OutputFolder, baseName)
                                    SpeakToFile(convertingFileName)

                                Else

                                    convertingFileName = convertToFileName
                                    SpeakToFile(convertingFileName)

                                End If

                            End If

                        End If

                    Next

                End If

            Else

                ' A cancelled format dialog converts nothing, so the button is enabled again.
                tstrpbConvertToAudio.Enabled = True

            End If

        Else

            ' A second press while a conversion is running pauses or resumes it instead of
            ' starting another one.
            TogglePause()

        End If

    End Sub

    ' Purpose: Indicates whether the editor text holds both markup tags.
    Private Function HasSsmlMarkup() As Boolean

        ' Both tags must be present. Text holding only one of them counts as having no markup.
        If txControlEditor.Text.Contains(ResourceStrings.StringLookup.GetString(910)) AndAlso txControlEditor.Text.Contains(ResourceStrings.StringLookup.GetString(934)) Then
            Return True
        End If

        Return False

    End Function

    ' Purpose: Prepares the text and lets the engine write it to the given file.
    Private Sub SpeakToFile(ByVal fileName As String)

        ' Exceptions from preparation or playback are swallowed. The Finally block still restores
        ' _isLoaded and the cursor, including after each early Exit Sub.
        Try

            _isLoaded = False

            ' Initialize cursor to a wait cursor
            Cursor.Current = Cursors.WaitCursor

            ' Check if they tried to cancel our prompt
            If StopSpeakHotKey(String.Empty) Then Exit Sub

            ' The previous run's output list is discarded and set to Nothing, so the new
            ' conversion starts without one.
            If _outputFiles IsNot Nothing Then
                _outputFiles.Clear()
                _outputFiles = Nothing
            End If

            CurrentHeading = String.Empty

            Dim strText As String
            ChunkStart = 0

            ' Need to make sure that speaking is false, and that a stop of an earlier run is not
            ' taken for a stop of this one
            speak = False
            stopped = False
            IsSpeakingSelection = False
            IsNextSelectionChunk = False

            ' Register the callback
            GetSpeechEngine().RegisterCallback(ChantCallback.Starting)

            IsResumed = False

            ' Stop any preexisting speaking
            If Not IsNothing(prfReader) Then
                If prfReader.start Then
                    prfReader.StopSpeak()
                End If
            End If

            SelectionStart = 0

            ' After CleanupAndReconvert, the text is rebuilt by BuildFormattedText rather than
            ' read from the editor.
            If _useFormattedText Then
                strText = BuildFormattedText()
            Else
                strText = txControlEditor.Text
            End If

            ' The full text is stored before Get200Words replaces strText. Later slicing by
            ' GetUnregisteredRemainder therefore works on the whole text.
            TextUpToSelection = strText

            ' Get settings for speak
            GetSpeechEngine().SetStringProperty(ChantStringProperty.Voice, settings.voice)
            GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Volume, settings.volume)
            GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Speed, settings.speed)

            strText = Get200Words(strText)

            SourceFilePath = fileName

            ' Remove doublenewlines
            strText = ReplaceDoubleNewline(strText)

            ChunkIndex = 0

            ' Leftovers from earlier runs are removed first, and failed deletions are ignored.
            ' CheckFileWritable then decides whether to continue.
            Try
                ' Delete the file being written
                If File.Exists(SourceFilePath) Then
                    File.Delete(SourceFilePath)
                End If
            Catch ex As Exception

            End Try

            Try
                ' Delete the target file
                If File.Exists(convertToFileName) Then
                    File.Delete(convertToFileName)
                End If

            Catch ex As Exception

            End Try

            ' A True result from CheckFileWritable ends the conversion before any text is sent to
            ' the engine.
            If CheckFileWritable(SourceFilePath) Then
                Exit Sub
            End If

            ' The target is checked separately only when the engine writes to a different (hidden)
            ' file.
            If Not SourceFilePath.Equals(convertToFileName) Then
                If CheckFileWritable(convertToFileName) Then
                    Exit Sub
                End If
            End If

            ' DispatchSpeech gets the text before pronunciation and markup processing. The syntax
            ' flag is examined only after these two calls.
            DispatchSpeech(strText)

            ' Add the pronunciation editor 
            strText = AddPronunciation(strText)

            If HasSyntaxError Then
                ShowStatusText(Strings2.Message178())
                Exit Sub
            End If

            IsPlaybackStopped = False

            ' Parse the SSML tags and remove the special tags
            strText = InputModifiedText(strText, GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7)
            strText = RemoveZeroSilence(strText)
            strText = RemoveSmartQuotes(strText)

            ' Join state is reset before a new file starts. This covers the file counter, the temp
            ' file list and path, and the joiner's global data length, so nothing from an earlier
            ' conversion is appended.
            HasPlaybackOffset = False
            FileCounter = 0
            If TempFiles IsNot Nothing Then
                TempFiles.Clear()
            End If
            TempAudioPath = String.Empty
            WaveFileJoiner.Engine.GlobalDataLength = 0
            GetSpeechEngine().RegisterCallback(ChantCallback.[Error])

            ' If the user is registered and the text is longer than
            ' 10000 characters, then speak the text in chunks
            If strText.Length > 10000 And textSpeakerLicensor.IsRegistered() Then

                ' Chunking applies only to registered users whose processed text exceeds 10000
                ' characters. Long text from unregistered users falls through to the single-pass
                ' path.
                IsLastChunk = False

                ' The chunked path speaks OriginalText, that is, the editor or formatted text. The
                ' processed strText only supplies the length used for _totalLength.
                If _useFormattedText Then
                    OriginalText = BuildFormattedText()
                Else
                    OriginalText = txControlEditor.Text
                End If

                Try
                    If File.Exists(SourceFilePath) Then
                        File.Delete(SourceFilePath)
                    End If
                Catch ex As Exception
                End Try

                ' Set length of speaking text to temp
                _totalLength = strText.Length + 26

                ' Set temp playedsofar
                iTempPlayedSoFar = 0

                ' For example, a processed length of 12000 gives _totalLength 12026 before
                ' SpeakChunkSafely takes over. The method then returns without setting pitch or
                ' trailing silence.
                SpeakChunkSafely(OriginalText)

                Exit Sub

            End If

            ' In mode 7 the pitch is written into the text as a rate element. With pitch 5 the
            ' text becomes <rate speed="5">…</rate>. Other modes set the engine's Pitch property
            ' instead.
            If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then

                strText = "<rate speed=""" + settings.pitch.ToString + """>" + strText + "</rate>"

            Else

                ' If we are reading an xml string, then don't set the pitch
                GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Pitch, settings.pitch)

            End If

            ' One second of silence is appended so the file does not end abruptly. Mode 7 uses a
            ' silence element; other modes use a break element closed by resource string 10218.
            If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then
                strText = strText + "<silence msec=""" & 1000 & """/>"
            Else
                strText = strText + "<break time=""" & 1000 & ResourceStrings.StringLookup.GetString(10218)
            End If

            testSpeak = False

            processInitiated = ProcessInit.Main

            ' The single-pass path always stores the raw editor text here, even when the spoken
            ' text came from BuildFormattedText.
            OriginalText = txControlEditor.Text

            ' -1 marks that no playback position has been reached yet.
            PlaybackIndex = -1

            ' Check whether the Windows audio service is running
            If Not CheckWindowsAudioService() Then
                ' The audio service is checked again here, because SpeakToFile is also reached
                ' from the retry methods without going through ConvertText.
                Exit Sub
            End If

            IsLastChunk = True
            ' The final markup length is the basis for progress on the single-pass path.
            _totalLength = strText.Length

            Me.Cursor = Cursors.WaitCursor

            ' WrapInSpeakElement transforms the text in every mode except 4.
            If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) <> 4 Then
                strText = WrapInSpeakElement(strText)
            End If

            ' Preparation is marked finished before the engine starts, so code reacting to engine
            ' callbacks sees _isLoaded as True.
            _isLoaded = True
            Cursor.Current = Cursors.Default

            ' Finally we can call the StartPlayback method
            ' supplying value for the phrase cache.
            GetSpeechEngine().SetNumberProperty(ChantNumberProperty.MaxPhraseLength, 200)
            ' The phrase length limit is set before ConvertToChunks so that both use the same
            ' limit of 200.
            strText = ConvertToChunks(strText)

            ' The call is asynchronous and returns at once. fileName receives the audio in
            ' audioFormat, and completion is reported later through the registered callbacks.
            GetSpeechEngine().StartPlayback(strText, ChantPlaybackObject.String, fileName, ChantPlaybackResult.SessionOnly, audioFormat, ChantPlaybackStyle.Asynchronous)

            ' Any non-empty engine error message triggers the voice-error handling and a reload of
            ' the voice list. The output file is left as the engine wrote it.
            If Not GetSpeechEngine().GetLastErrorMessage().Equals("") Then

                Me.Cursor = Cursors.Default

                VoiceErrorOccured()

                InitializeVoices()

            End If

            ChunkStart = 0

            Me.Cursor = Cursors.Default

        Catch ex As Exception

        Finally

            ' Reset the cursor
            _isLoaded = True
            Cursor.Current = Cursors.Default

        End Try

    End Sub

    ' Purpose: Shows the progress of a file in the opened file list.
    Private Function SetFileStatus(ByVal strFilename As String, ByVal progress As String) As Boolean

        Dim nIndex As Integer
        Dim lvwDataStore As DataStore

        ' Progress is shown only in audio-convert mode or when IsBatchConversion is set. Otherwise
        ' the list is left untouched and False is returned.
        If _audioConvertMode Or IsBatchConversion Then

            ' Iterate throughout the open file list
            For nIndex = 0 To lvwOpenedFileList.Items.Count - 1

                ' Set the lvw datastore object
                lvwDataStore = CType(lvwOpenedFileList.Items(nIndex).Tag, DataStore)

                ' We found the file, then show its progress
                If lvwDataStore.SourceFile.Equals(strFilename) Then

                    ' Column 4 holds the status. A progress value of "45%" shows as "Progress:
                    ' 45%".
                    lvwOpenedFileList.Items(nIndex).SubItems(4).Text = "Progress: " & progress

                    ' Return true that we found the file
                    Return True

                End If

            Next

        Else

            Return False

        End If

        ' Reached when no item has that source path.
        Return False

    End Function

#End Region

#Region " Converting "

    ' Purpose: Deletes the converted files and starts the conversion again.
    Private Sub CleanupAndReconvert()

        ' From a worker thread, it waits 650 ms with a wait cursor and then invokes itself on
        ' the UI thread. Invoke blocks the worker until that call returns.
        If Me.InvokeRequired Then

            Cursor.Current = Cursors.WaitCursor
            _isLoaded = False
            System.Threading.Thread.Sleep(650)
            Me.Invoke(New RetryCallback(AddressOf CleanupAndReconvert))

        Else

            Try

                ' Delete the converted file and the spoken text file

                Try
                    ' Deletion failures are ignored so the new conversion always starts.
                    If File.Exists(convertToFileName) Then
                        DeleteFileWithRetry(convertToFileName)
                    End If
                Catch ex As Exception
                End Try

                Try
                    If File.Exists(SourceFilePath) Then
                        DeleteFileWithRetry(SourceFilePath)
                    End If

                Catch ex As Exception
                End Try

                ' DefaultProperties returns pitch at index 0 and speed at index 1, and index 2 is
                ' handed to RestoreSpeechSliders. The volume is read back from the track bar
                ' afterwards.
                If bReloadVoiceDefaults Then

                    bReloadVoiceDefaults = False

                    Try

                        ' The default voice will be
                        settings.voice = cboSpeakingVoice.SelectedItem.ToString()

                        ' Load all pronunciation editor words to list
                        pronunciationEditorList = GetCurrentVoicePronunciationList()

                        ' Update default properties
                        Dim voiceDefaults As Integer() = DefaultProperties("")

                        ' Get a new pitch and speed set set of properties
                        settings.pitch = voiceDefaults(0)
                        settings.speed = voiceDefaults(1)
                        RestoreSpeechSliders(voiceDefaults(2))
                        settings.volume = TrackBarVolume.Value

                    Catch ex As Exception
                    End Try
                End If

            Catch ex As Exception

            Finally

                ' Reset the cursor
                _isLoaded = True
                Cursor.Current = Cursors.Default

            End Try

            ' This runs after the Finally block, so even a failed cleanup leads to a new
            ' conversion. The text now comes from BuildFormattedText, and the engine writes again
            ' to the same SourceFilePath.
            _useFormattedText = True
            IsNextSelectionChunk = False
            SpeakToFile(SourceFilePath)

        End If
    End Sub

    ' Purpose: Deletes the converted files and converts the same file again.
    Private Sub CleanupAndRetry()

        If Me.InvokeRequired Then

            Cursor.Current = Cursors.WaitCursor
            _isLoaded = False
            System.Threading.Thread.Sleep(650)
            ' When called off the UI thread, it waits 650 ms and re-invokes itself on the UI
            ' thread. Invoke blocks the caller until that run finishes.
            Me.Invoke(New RetryCallback(AddressOf CleanupAndRetry))

        Else

            Try

                ' Delete the converted file and the spoken text file

                Try
                    If File.Exists(convertToFileName) Then
                        DeleteFileWithRetry(convertToFileName)
                    End If
                Catch ex As Exception
                End Try

                Try
                    If File.Exists(SourceFilePath) Then
                        DeleteFileWithRetry(SourceFilePath)
                    End If

                Catch ex As Exception
                End Try

                If bReloadVoiceDefaults Then

                    bReloadVoiceDefaults = False

                    Try

                        ' The default voice will be
                        settings.voice = cboSpeakingVoice.SelectedItem.ToString()

                        ' Load all pronunciation editor words to list
                        pronunciationEditorList = GetCurrentVoicePronunciationList()

                        ' Update default properties
                        Dim voiceDefaults As Integer() = DefaultProperties("")

                        ' Get a new pitch and speed set set of properties
                        settings.pitch = voiceDefaults(0)
                        settings.speed = voiceDefaults(1)
                        RestoreSpeechSliders(voiceDefaults(2))
                        settings.volume = TrackBarVolume.Value

                    Catch ex As Exception
                    End Try
                End If

            Catch ex As Exception

            Finally

                ' Reset the cursor
                _isLoaded = True
                Cursor.Current = Cursors.Default

            End Try

            ' Unlike CleanupAndReconvert, this leaves _useFormattedText and IsNextSelectionChunk unchanged,
            ' so the text source stays as in the previous run.
            SpeakToFile(SourceFilePath)

        End If
    End Sub

    ' MainForm..::..GetUnregisteredRemainder
    ' 
    ' Purpose: Returns the text that remains to be spoken from the given index.
    Private Function GetUnregisteredRemainder(ByVal index As Integer) As String

        Dim strRemainder As String

        ' Check if the product is registered
        If Not textSpeakerLicensor.IsRegistered() Then

            ' Only index exactly 2000 gives a difference of 0 and an empty remainder. Index 1500
            ' and index 2500 both give 500 and return the text from that index on. Substring
            ' throws if index exceeds the length.
            Dim iDifference As Integer = Math.Abs(2000 - index)

            If iDifference > 0 Then

                strRemainder = TextUpToSelection.Substring(index)

            Else

                strRemainder = String.Empty

            End If

        Else

            strRemainder = TextUpToSelection.Substring(index)

        End If

        ' When exactly two characters remain, they are treated as nothing left. For a length of
        ' 100 and index 98, the result is empty.
        If Not String.IsNullOrEmpty(strRemainder) AndAlso (index + 2) = TextUpToSelection.Length Then
            strRemainder = String.Empty
        End If

        Return strRemainder

    End Function

#End Region

End Class
