Imports Chant.Shared
Imports App.Resources2

Partial Public Class MainForm
    Inherits Form

#Region "Fields"
    Private SegmentCount As Integer
    Private IsFirstPart As Boolean
    ''' <summary>
    ''' When engine 4 is in use, holds a copy of the text to be spoken.
    ''' </summary>
    Private FliteText As String
    Public voicesAvailable As List(Of String)
    Private IsInvokedFromThread As Boolean
    ''' <summary>
    ''' How many characters past the 10000 mark the previous chunk ran before its split point.
    ''' </summary>
    Private NextChunkOffset As Integer
    Private SpokenCharCount As Integer
    ''' <summary>
    ''' Running total of all split-point overshoots. It keeps ChunkIndex * 10000 aligned with where
    ''' the previous chunk really ended.
    ''' </summary>
    Private ChunkOffsetTotal As Integer
#End Region

    ''' <summary>
    ''' Looks for the last occurrence of the resource 20658 marker, cuts the text just past the next
    ''' 13444 token, and then reads the name between the last 25618 token and the first 10760 token.
    ''' Returns empty when either marker is absent, or when the name is not in voicesAvailable, so
    ''' only installed voices are ever returned.
    ''' </summary>
    Private Function ExtractVoiceName(ByVal speechText As String) As String
        Dim voiceName As String = String.Empty
        If speechText.Contains(ResourceStrings.StringLookup.GetString(20658)) Then
            speechText = speechText.Substring(speechText.LastIndexOf(ResourceStrings.StringLookup.GetString(20658)))
            If speechText.Contains(ResourceStrings.StringLookup.GetString(13444)) Then
                speechText = speechText.Substring(0, speechText.IndexOf(ResourceStrings.StringLookup.GetString(13444)) + 1)
                If speechText.Contains(ResourceStrings.StringLookup.GetString(25618)) Then
                    speechText = speechText.Substring(speechText.LastIndexOf(ResourceStrings.StringLookup.GetString(25618)))
                End If
                ' Starts at index 1 to skip the first character of the substring taken from the
                ' last 25618 match; the name needs a 10760 token after that.
                If speechText.StartsWith(ResourceStrings.StringLookup.GetString(25618)) AndAlso speechText.IndexOf(ResourceStrings.StringLookup.GetString(10760)) > 0 Then
                    voiceName = speechText.Substring(1, speechText.IndexOf(ResourceStrings.StringLookup.GetString(10760)) - 1)
                End If
                If Not voicesAvailable.Contains(voiceName) Then
                    voiceName = String.Empty
                End If
            End If
        End If
        Return voiceName
    End Function

    ''' <summary>
    ''' Processes the File, URL or Text based on the process type.
    ''' </summary>
    Private Sub SpeakNextChunk(ByVal speechText As String)
        Dim voiceName As String = CurrentHeading

        ' Follow-up parts of a multi-part request advance from the previous start. For example, a
        ' selection starting at 500 whose first split overshot by 7 gives a next start of 500 +
        ' 10007 = 10507. The first part keeps ChunkStart as SpeakSelection set it.
        If IsMultiPart = True And IsFirstPart = False Then
            ChunkStart += 10000 + NextChunkOffset
            HasPlaybackOffset = True
        ElseIf IsMultiPart = False Then
            ' For example, ChunkIndex 2 with overshoots of 5 and 3 gives a start of 20000 + 8 =
            ' 20008.
            ChunkStart = (ChunkIndex * 10000) + ChunkOffsetTotal
            If ChunkStart <> 0 Then HasPlaybackOffset = True
        End If

        speechText = ReplaceDoubleNewline(speechText)
        ' If more than 10000 characters remain, the chunk is stretched to the first space or
        ' listed punctuation mark that is not immediately followed by '>'. The search is made in
        ' TextUpToSelection from ChunkStart + 10000, so the match index is exactly the overshoot.
        If (speechText.Length - ChunkStart) > 10000 Then
            Dim mat As System.Text.RegularExpressions.Match
            mat = System.Text.RegularExpressions.Regex.Match((TextUpToSelection.Substring(ChunkStart + 10000)), "[ \x2c.\u003b\u003a\u0022\u0027!](?!\>)", System.Text.RegularExpressions.RegexOptions.None)
            If mat.Index <> -1 Then
                speechText = TextUpToSelection.Substring(ChunkStart, 10000 + mat.Index)
                ChunkOffsetTotal += mat.Index
                NextChunkOffset = mat.Index
                ' SpokenCharCount grows only on non-final chunks. The final chunk is taken whole
                ' below.
                SpokenCharCount += speechText.Length
            Else
                speechText = speechText.Substring(ChunkStart, 10000)
                SpokenCharCount += speechText.Length
            End If
        Else
            IsLastChunk = True
            speechText = speechText.Substring(ChunkStart)
        End If

        ChunkIndex += 1
        ' pronunciationShift restarts at 0 for every chunk.
        pronunciationShift = 0

        ' ReplaceParagraph is told whether engine 7 is in use before pronunciations are added.
        speechText = AddPronunciation(ReplaceParagraph(speechText, GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7))

        testSpeak = False
        processInitiated = ProcessInit.Main

        ' Track bar values are copied into settings first, so the engine properties below and the
        ' pitch markup use the current slider positions.
        settings.pitch = TrackBarPitch.Value
        settings.volume = TrackBarVolume.Value
        settings.speed = TrackBarSpeed.Value

        ' set the settings
        GetSpeechEngine().SetStringProperty(ChantStringProperty.Voice, settings.voice)
        GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Volume, settings.volume)
        GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Speed, settings.speed)

        Try
            ' With engine 7, pitch is not set as a property. Instead, the text is wrapped in
            ' resource-string markup carrying settings.pitch, with an optional voice prefix, and
            ' PrefixLength grows by that prefix. Other engines get the Pitch property.
            If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then
                'adding pitch
                Dim prefix As String = String.Empty
                If Not String.IsNullOrEmpty(voiceName) Then
                    prefix = String.Format(ResourceStrings.StringLookup.GetString(25546), ResourceStrings.StringLookup.GetString(20658), voiceName, ResourceStrings.StringLookup.GetString(13444))
                    speechText = String.Format(ResourceStrings.StringLookup.GetString(25568), prefix, speechText)
                End If
                speechText = ResourceStrings.StringLookup.GetString(10726) & settings.pitch.ToString & ResourceStrings.StringLookup.GetString(13444) & speechText & ResourceStrings.StringLookup.GetString(10766)
                ComputePitchPrefix(0)
                PrefixLength += prefix.Length
            Else
                GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Pitch, settings.pitch)
            End If

            If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 4 Then
                'this is not a normal working steram as we can't remove the partial text from the beginning because of the voice type, so holding the required text to open.
                FliteText = speechText
            End If

            ' Smart quotes are removed for every engine except 4.
            If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) <> 4 Then
                speechText = RemoveSmartQuotes(speechText)
            End If

            GetSpeechEngine().RegisterCallback(ChantCallback.ProcessActive)
            speechText = PrepareSpeechText(speechText)
            ' The voice name found in this chunk becomes CurrentHeading, so the next chunk
            ' continues in that voice.
            voiceName = ExtractVoiceName(speechText)
            If Not String.IsNullOrEmpty(voiceName) Then
                CurrentHeading = voiceName
            End If

            'Start speak.
            GetSpeechEngine().StartPlayback(speechText)
            Dim LastErrorString As String = GetSpeechEngine().GetLastErrorString()
            Dim LastError As String = GetSpeechEngine().GetLastError()
            Dim LastErrorMessage As String = GetSpeechEngine().GetLastErrorMessage
            ' Only the message string decides the error path. A non-empty message reports the
            ' error and reloads the voice list.
            If Not String.IsNullOrEmpty(LastErrorMessage) Then
                VoiceErrorOccured()
                InitializeVoices()
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Processes the File, URL or Text when thread is initiated.
    ''' </summary>
    Private Sub SpeakChunkSafely(ByVal speechText As String)
        Dim isEndStream As Boolean
        ' Calls from another thread are re-posted to the UI thread with BeginInvoke and return at
        ' once without waiting.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New DialogInvokeDelegate(AddressOf SpeakChunkSafely), New Object() {speechText})
            Return
        End If
        Try
            Dim voiceNameSeg As String = CurrentHeading
            ' The previous call's audio file path is recorded in TempFiles before TempAudioPath is
            ' overwritten below.
            If TempFiles Is Nothing Then
                TempFiles = New List(Of String)
            End If
            If Not String.IsNullOrEmpty(TempAudioPath) Then
                TempFiles.Add(TempAudioPath)
            End If
            ' While this is False, SpeakSelection returns immediately. The Finally block always
            ' sets it back to True.
            _isLoaded = False
            Cursor.Current = Cursors.WaitCursor
            ChunkStart = (ChunkIndex * 10000) + ChunkOffsetTotal
            OnDebugMessage("ChunkIndex " & ChunkIndex)
            OnDebugMessage("ChunkOffsetTotal " & ChunkOffsetTotal)
            OnDebugMessage("ChunkStart " & ChunkStart)
            isEndStream = False
            ' A non-zero start means this is a later chunk, so the resumed and offset flags are
            ' raised.
            If ChunkStart <> 0 Then
                IsResumed = True
                HasPlaybackOffset = True
            Else
                IsResumed = False
            End If
            speechText = ReplaceDoubleNewline(speechText)

            ' Same 10000-character split as SpeakNextChunk, but the search runs in speechText
            ' itself, and only ChunkOffsetTotal is updated.
            If (speechText.Length - ChunkStart) > 10000 Then
                OnDebugMessage("not last string ")
                Dim mat As System.Text.RegularExpressions.Match
                mat = System.Text.RegularExpressions.Regex.Match((speechText.Substring(ChunkStart + 10000)), "[ \x2c.\u003b\u003a\u0022\u0027!](?!\>)", System.Text.RegularExpressions.RegexOptions.None)
                If mat.Index <> -1 Then
                    speechText = speechText.Substring(ChunkStart, 10000 + mat.Index)
                    ChunkOffsetTotal += mat.Index
                Else
                    speechText = speechText.Substring(ChunkStart, 10000)
                End If
            Else
                OnDebugMessage(" last stream " & SegmentCount)
                IsLastChunk = True
                speechText = speechText.Substring(ChunkStart)
                isEndStream = True
            End If
            ' The voice name is read from the raw chunk before markup is added and is saved for
            ' the next chunk. This chunk is prefixed with voiceNameSeg, the heading captured on
            ' entry.
            Dim voiceName As String = ExtractVoiceName(speechText)
            If Not String.IsNullOrEmpty(voiceName) Then
                CurrentHeading = voiceName
            End If

            ChunkIndex += 1

            speechText = AddPronunciation(ReplaceParagraph(speechText, GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7))

            testSpeak = False
            processInitiated = ProcessInit.Main

            Try
                'Setting up the voice
                If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then
                    'adding pitch
                    If Not String.IsNullOrEmpty(voiceNameSeg) Then
                        speechText = String.Format(ResourceStrings.StringLookup.GetString(25874), ResourceStrings.StringLookup.GetString(20658), voiceNameSeg, ResourceStrings.StringLookup.GetString(13444), speechText)
                    End If
                    speechText = ResourceStrings.StringLookup.GetString(10726) & settings.pitch.ToString & ResourceStrings.StringLookup.GetString(13444) & speechText & ResourceStrings.StringLookup.GetString(10766)
                Else
                    GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Pitch, settings.pitch)
                End If
                ' The final chunk gets a 1000 ms pause appended. Engine 7 uses resource-string
                ' markup; other engines use an SSML break tag.
                If isEndStream Then
                    If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then
                        speechText += ResourceStrings.StringLookup.GetString(25390) & 1000 & ResourceStrings.StringLookup.GetString(25424)
                    Else
                        speechText += String.Format("<break time=""{0}ms""/>", 1000)
                    End If
                End If
                If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) <> 4 Then
                    speechText = RemoveSmartQuotes(speechText)
                End If

                GetSpeechEngine().RegisterCallback(ChantCallback.ProcessActive)

                _isLoaded = True
                Cursor.Current = Cursors.Default
                OnWarningMessage(speechText)

                FileCounter += 1

                ' For example, a SourceFilePath ending in book.txt with FileCounter 3 gives
                ' book3.txt inside OutputFolder.
                Dim fileName = IO.Path.GetFileNameWithoutExtension(SourceFilePath) + FileCounter.ToString + IO.Path.GetExtension(SourceFilePath)
                fileName = IO.Path.Combine(OutputFolder.TrimEnd("\"c), fileName)

                TempAudioPath = fileName
                speechText = PrepareSpeechText(speechText)
                OnWarningMessage(speechText)
                Try
                    'incase the istream file has an named conflict with the current streams file hence causing the speak to stop like the 2 file for the same stream txt 2 does not start after 32 or more text files, the delete is performed for to keep the unique file name.
                    System.IO.File.Delete(fileName)
                Catch ex As Exception
                End Try

                ' Synthesizes into the file synchronously in audioFormat, so the call returns only
                ' after the file is written.
                GetSpeechEngine().StartPlayback(speechText, ChantPlaybackObject.LocalFile, fileName, ChantPlaybackResult.Wait, audioFormat, ChantPlaybackStyle.Synchronous)

                Dim LastErrorString As String = GetSpeechEngine().GetLastErrorString()
                Dim LastError As String = GetSpeechEngine().GetLastError()
                Dim LastErrorMessage As String = GetSpeechEngine().GetLastErrorMessage

                If Not String.IsNullOrEmpty(LastErrorMessage) Then
                    VoiceErrorOccured()
                    InitializeVoices()
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
        Finally
            _isLoaded = True
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes speechText to streamFile synchronously in audioFormat. It runs the same last-error
    ''' check as the other playback paths.
    ''' </summary>
    Private Sub WriteSpeechToFile(ByVal speechText As String, ByVal streamFile As String)
        Try
            GetSpeechEngine().StartPlayback(speechText, ChantPlaybackObject.LocalFile, streamFile, ChantPlaybackResult.Wait, audioFormat, ChantPlaybackStyle.Synchronous)

            Dim LastErrorString As String = GetSpeechEngine().GetLastErrorString()
            Dim LastError As String = GetSpeechEngine().GetLastError()
            Dim LastErrorMessage As String = GetSpeechEngine().GetLastErrorMessage

            If Not String.IsNullOrEmpty(LastErrorMessage) Then
                VoiceErrorOccured()
                InitializeVoices()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OpenDocument(ByVal path As String)
        ' When start is False and GetReaderPlayingOrPausedOrStopped() returns 2, nothing is opened.
        If Not start Then
            If GetReaderPlayingOrPausedOrStopped() = 2 Then Return

        End If
        If System.IO.File.Exists(path) Then

            ' IsFileSource is set before StartFileLoad runs. A path that does not exist instead
            ' shows an error box quoting the path.
            IsFileSource = True
            StartFileLoad(path)
        Else
            ShowMessageBox(Strings2.Message131() + " """ + path + """ " + Strings2.Message128(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)


        End If
    End Sub

    Private Sub OpenHelpLink()
        OpenLink(Strings2.HelpUrl())
    End Sub

    ''' <summary>
    ''' Engine 4 takes the StreamText route; every other engine goes through TestSyntax.
    ''' </summary>
    Private Sub DispatchSpeech(ByVal speechText As String)
        If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 4 Then
            StreamText(speechText)
        Else
            TestSyntax(speechText)
        End If
    End Sub

    Private Sub SpeakSelection()
        ' Ignored while SpeakChunkSafely is writing a file, because _isLoaded is False then.
        If Not _isLoaded Then
            Return
        End If
        ' Marshals synchronously to the UI thread. The flag it sets is read and cleared below, so
        ' the CanUseFeature check is skipped for that marshalled call.
        If Me.InvokeRequired Then
            IsInvokedFromThread = True
            Me.Invoke(New RefreshSpeakDelegate(AddressOf SpeakSelection))
            Return
        End If
        If cboSpeakingVoice.Items.Count = 0 Then
            ShowNoVoicesWarning()
            Return
        End If
        Dim fullText As String
        Dim errorMessage As String
        Dim wasInvoked As Boolean = IsInvokedFromThread
        IsInvokedFromThread = False
        If Not wasInvoked AndAlso Not CanUseFeature() Then
            Return
        End If
        ' A True result from StopSpeakHotKey ends the request here.
        If StopSpeakHotKey(ResourceStrings.StringLookup.GetString(25902)) Then
            Return
        End If
        Dim selLength As Integer
        Dim selStart As Integer
        Dim selText As String
        Dim textToSpeak As String
        Dim voiceName As String = String.Empty
        CurrentHeading = String.Empty
        IsResumed = False
        IsSpeakingSelection = False
        IsNextSelectionChunk = False
        CurrentHeading = String.Empty
        selText = txControlEditor.Selection.Text
        selLength = txControlEditor.Selection.Length
        selStart = txControlEditor.Selection.Start
        SelectionStart = selStart
        textToSpeak = ""
        ' An empty selection is checked by IsTextValid, and a failed check ends the request.
        If selLength = 0 Then
            If Not IsTextValid(selText, ResourceStrings.StringLookup.GetString(22364)) Then
                Return
            End If
        Else
            textToSpeak = selText
        End If
        fullText = ReplaceDoubleNewline(txControlEditor.Text)
        TextUpToSelection = fullText.Substring(0, selStart + selLength)
        ' The voice name is searched only in the text before the selection, so a voice marker
        ' earlier in the document applies to the selection.
        voiceName = ExtractVoiceName(fullText.Substring(0, selStart))
        CurrentHeading = voiceName
        ChunkStart = selStart
        PrefixLength = 18
        IsPlaybackStopped = False
        ChunkIndex = 0
        GetSpeechEngine().RegisterCallback(ChantCallback.Word)
        GetSpeechEngine().RegisterCallback(ChantCallback.ProcessActive)
        speak = True
        OriginalText = textToSpeak
        textToSpeak = Get200Words(textToSpeak)
        textToSpeak = ReplaceDoubleNewline(textToSpeak)
        textToSpeak = ReplaceParagraph(textToSpeak, GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7)
        IsBatchConversion = False
        pronunciationShift = 0
        ' The text is dispatched before the syntax check. When HasSyntaxError is set
        ' afterwards, only a status message is shown and nothing more is played.
        DispatchSpeech(textToSpeak)
        textToSpeak = AddPronunciation(textToSpeak)
        If HasSyntaxError Then
            ShowStatusText(Strings2.Message178())
            Return
        End If
        textToSpeak = RemoveSmartQuotes(textToSpeak)
        If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 4 Then
            FliteText = ReplaceDoubleNewline(textToSpeak)
        End If
        SpeakStateValue = SpeakSource.Selection
        HasPlaybackOffset = False
        ' The length test uses the text after all of the transforms above. Only registered
        ' licenses get the multi-part path, which restarts the counters, speaks from
        ' TextUpToSelection at ChunkStart = selStart, and then clears IsFirstPart so later parts
        ' advance.
        If textToSpeak.Length > 10000 And textSpeakerLicensor.IsRegistered() Then
            IsLastChunk = False
            OriginalText = TextUpToSelection
            IsMultiPart = True
            IsFirstPart = True
            ' The total length is the text length plus 26.
            _totalLength = textToSpeak.Length + 26
            ChunkOffsetTotal = 0
            SpokenCharCount = 0
            FliteText = String.Empty
            SpeakNextChunk(OriginalText)
            IsFirstPart = False
            Return
        End If
        ' Single-part path: same engine 7 pitch and voice wrapping as SpeakNextChunk.
        If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then
            Dim prefix As String = String.Empty
            If Not String.IsNullOrEmpty(voiceName) Then
                prefix = String.Format(ResourceStrings.StringLookup.GetString(25546), ResourceStrings.StringLookup.GetString(20658), voiceName, ResourceStrings.StringLookup.GetString(13444))
                textToSpeak = String.Format(ResourceStrings.StringLookup.GetString(25568), prefix, textToSpeak)
            End If
            textToSpeak = ResourceStrings.StringLookup.GetString(10726) & settings.pitch.ToString & ResourceStrings.StringLookup.GetString(13444) & textToSpeak & ResourceStrings.StringLookup.GetString(10766)
            ComputePitchPrefix(0)
            PrefixLength += prefix.Length
        Else
            GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Pitch, settings.pitch)
        End If
        testSpeak = False
        processInitiated = ProcessInit.Main
        PlaybackIndex = -1
        ' If CheckWindowsAudioService fails, the request stops before anything is played.
        If Not CheckWindowsAudioService() Then
            Return
        End If
        IsLastChunk = True
        ' _totalLength holds the length of the final marked-up text.
        _totalLength = textToSpeak.Length
        If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) <> 4 Then
            textToSpeak = RemoveSmartQuotes(textToSpeak)
        End If
        textToSpeak = PrepareSpeechText(textToSpeak)
        GetSpeechEngine().StartPlayback(textToSpeak)
        errorMessage = GetSpeechEngine().GetLastErrorMessage()
        If Not errorMessage.Equals("") Then
            VoiceErrorOccured()
            InitializeVoices()
        End If
    End Sub

    Private Sub SpeakChunk()
        ' The CanUseFeature gate applies only to the first chunk, index 0.
        If SelectedChunkIndex = 0 AndAlso Not CanUseFeature() Then
            Return
        End If
        IsResumed = False
        IsPlaybackStopped = False
        IsMultiPart = False
        CurrentHeading = String.Empty
        Dim fullText As String
        Dim errorMessage As String
        Dim chunkLength As Integer
        Dim chunkStartPos As Integer
        ' Text, length, start offset and voice name all come from the selected PageEntry instead
        ' of the editor selection.
        Dim chunkText As String = SpeechChunks(SelectedChunkIndex).Name
        chunkLength = SpeechChunks(SelectedChunkIndex).Size
        chunkStartPos = SpeechChunks(SelectedChunkIndex).Index
        SelectionStart = chunkStartPos
        Dim textToSpeak As String
        Dim voiceName As String = SpeechChunks(SelectedChunkIndex).Path
        If Not String.IsNullOrEmpty(voiceName) Then
            CurrentHeading = voiceName
        End If
        textToSpeak = ""
        If chunkLength = 0 Then
            If Not IsTextValid(chunkText, ResourceStrings.StringLookup.GetString(22364)) Then
                Return
            End If
        Else
            textToSpeak = chunkText
        End If
        fullText = ReplaceDoubleNewline(txControlEditor.Text)
        TextUpToSelection = fullText.Substring(0, chunkStartPos + chunkLength)
        ' CurrentHeading is replaced by the voice name found in the document text before the
        ' chunk's start offset.
        voiceName = ExtractVoiceName(fullText.Substring(0, chunkStartPos))
        CurrentHeading = voiceName
        ChunkStart = chunkStartPos
        PrefixLength = 18
        IsPlaybackStopped = False
        ChunkIndex = 0
        GetSpeechEngine().RegisterCallback(ChantCallback.Word)
        GetSpeechEngine().RegisterCallback(ChantCallback.ProcessActive)
        speak = True
        OriginalText = textToSpeak
        textToSpeak = Get200Words(textToSpeak)
        textToSpeak = ReplaceDoubleNewline(textToSpeak)
        textToSpeak = ReplaceParagraph(textToSpeak, GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7)
        IsBatchConversion = False
        pronunciationShift = 0
        DispatchSpeech(textToSpeak)
        textToSpeak = AddPronunciation(textToSpeak)
        If HasSyntaxError Then
            ShowStatusText(Strings2.Message178())
            Return
        End If
        textToSpeak = RemoveSmartQuotes(textToSpeak)
        If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 4 Then
            FliteText = ReplaceDoubleNewline(textToSpeak)
        End If
        SpeakStateValue = SpeakSource.Selection
        HasPlaybackOffset = False
        Dim prefix As String
        If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7 Then
            prefix = String.Empty
            ' Uses CurrentHeading, which here equals the voiceName set just above.
            If Not String.IsNullOrEmpty(CurrentHeading) Then
                prefix = String.Format(ResourceStrings.StringLookup.GetString(25546), ResourceStrings.StringLookup.GetString(20658), CurrentHeading, ResourceStrings.StringLookup.GetString(13444))
                textToSpeak = String.Format(ResourceStrings.StringLookup.GetString(25568), prefix, textToSpeak)
            End If
            textToSpeak = ResourceStrings.StringLookup.GetString(10726) & settings.pitch.ToString & ResourceStrings.StringLookup.GetString(13444) & textToSpeak & ResourceStrings.StringLookup.GetString(10766)
            ComputePitchPrefix(0)
            PrefixLength += prefix.Length
        Else
            GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Pitch, settings.pitch)
        End If
        testSpeak = False
        processInitiated = ProcessInit.Main
        PlaybackIndex = -1
        If Not CheckWindowsAudioService() Then
            Return
        End If
        ' Always spoken as a single, final chunk. PrepareChunkPlayback runs before the text is
        ' prepared and played, and unlike SpeakSelection there is no 10000-character split here.
        IsLastChunk = True
        PrepareChunkPlayback()
        If GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) <> 4 Then
            textToSpeak = RemoveSmartQuotes(textToSpeak)
        End If
        textToSpeak = PrepareSpeechText(textToSpeak)
        GetSpeechEngine().StartPlayback(textToSpeak)
        errorMessage = GetSpeechEngine().GetLastErrorMessage()
        If Not errorMessage.Equals("") Then
            VoiceErrorOccured()
            InitializeVoices()
        End If
    End Sub

End Class
