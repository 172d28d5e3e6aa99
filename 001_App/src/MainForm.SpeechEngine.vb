Imports System.Text.RegularExpressions
Imports System.Threading
Imports Chant.Shared
Imports Chant.SpeechKit
Imports App.Resources2
Imports Settings

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Speech engine"

    ''' <summary>
    ''' The speech engine, created by InitializeSpeech. Its notifications reach OnSpeechHasEvent.
    ''' GetSpeechEngine returns it.
    ''' </summary>
    Private WithEvents synth As Chant.SpeechKit.NChantTTS

    ''' <summary>
    ''' Written to the console when a search or replace stops a running job first.
    ''' </summary>
    Private msgLogSearchPause As String = "Speech stopped for search"

    Private Function GetSpeechEngine() As NChantTTS
        Return synth
    End Function

    ''' <summary>
    ''' The engine interface in use (number property 12): 7 takes pitch as markup, 4 reads no
    ''' markup.
    ''' </summary>
    Private Function CheckTheVoiceType() As Integer
        Return GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse)
    End Function

    ''' <summary>
    ''' Engine notifications: a word moves the highlight and the progress, the start of synthesis
    ''' or audio puts the controls into the running state, the end of the process hands over to
    ''' OnSpeechProcessEnded, and an error goes through the error filter. Test playbacks of the
    ''' voice check only report their error through the last error, so their events are ignored.
    ''' </summary>
    Private Sub OnSpeechHasEvent(ByVal sender As Object, ByVal e As HasEventArgs) Handles synth.HasEvent
        Try
            If processInitiated = ProcessInit.Test Then Return
            Select Case e.TTSEvent.Callback
                Case ChantCallback.Word
                    _lastSpeakEvent = e.TTSEvent
                    HighlightSpokenWord(e.TTSEvent)
                Case ChantCallback.Starting, ChantCallback.AudioStart
                    If Not start Then
                        start = True
                        pause = 0
                        StartSpeaking()
                    End If
                Case ChantCallback.ProcessActive
                    OnSpeechProcessEnded()
                Case ChantCallback.Error
                    If Not TryRemoveCallbackAndInvoke(GetSpeechEngine().GetLastErrorString(), GetSpeechEngine().GetLastErrorMessage(), GetSpeechEngine().GetLastError()) Then
                        VoiceErrorOccured()
                    End If
            End Select
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Always True: audio goes through the speech engine, which needs no separate audio service
    ''' here, so the check passes whenever the engine exists.
    ''' </summary>
    Private Function CheckWindowsAudioService() As Boolean
        Return GetSpeechEngine() IsNot Nothing
    End Function

    ''' <summary>
    ''' Records a failed playback: the engine's error code and the voice that failed, so the voice
    ''' check that follows (InitializeVoices) tests it, and returns the controls to idle.
    ''' </summary>
    Private Sub VoiceErrorOccured()
        _lastErrorCode = GetSpeechEngine().GetLastError()
        errorVoice = settings.voice
        If errorVoiceList Is Nothing Then errorVoiceList = New List(Of String)
        If Not errorVoiceList.Contains(settings.voice) Then errorVoiceList.Add(settings.voice)
        ShowStatusText(GetSpeechEngine().GetLastErrorMessage())
        ResetPlaybackControls()
    End Sub

    ''' <summary>
    ''' Pitch, speed and engine type of the current voice, in that order.
    ''' </summary>
    Private Function DefaultProperties(ByVal voice As String) As Integer()
        Return New Integer() {GetSpeechEngine().GetNumberProperty(ChantNumberProperty.Pitch), GetSpeechEngine().GetNumberProperty(ChantNumberProperty.Speed), GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse)}
    End Function

#End Region

#Region "Voices"

    ''' <summary>
    ''' Fills voicesAvailable, voiceAvailableFullName and the voice combo box with the engine's
    ''' voices, then shows the voice in settings and hands it, with its volume and speed, to the
    ''' engine. With its voices listed the form takes commands (_isLoaded).
    ''' </summary>
    Private Sub LoadVoices()
        voicesAvailable = New List(Of String)
        voiceAvailableFullName = New List(Of String)
        cboSpeakingVoice.Items.Clear()
        For index As Integer = 0 To GetSpeechEngine().GetResourceCount(ChantSpeechResource.TTS_VOICE, 0) - 1
            Dim name As String = GetSpeechEngine().GetChantTTSEngine(index).Engine
            voicesAvailable.Add(name)
            voiceAvailableFullName.Add(name)
            cboSpeakingVoice.Items.Add(New DSComboBox.DSComboBoxItem(name))
        Next
        If cboSpeakingVoice.Items.Count > 0 Then LoadVoiceSettings()
        ApplyVoiceSettings()
        _isLoaded = True
    End Sub

    ''' <summary>
    ''' Loads the voices and lists them in the voice submenus of the Edit and editor context menus.
    ''' </summary>
    Private Sub MenuVoicesSub()
        LoadVoices()
        mnuVoiceChange.DropDownItems.Clear()
        cmnuVoiceChange.DropDownItems.Clear()
        For Each name As String In voicesAvailable
            mnuVoiceChange.DropDownItems.Add(name)
            cmnuVoiceChange.DropDownItems.Add(name)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds _missingVoiceNames with the downloadable voices that are not installed. True when
    ''' any is missing.
    ''' </summary>
    Private Function AddNotPresentVoiceOfIvonaToList() As Boolean
        If voicesAvailable Is Nothing Then LoadVoices()
        _missingVoiceNames = New List(Of String)
        For Each key As Integer In New Integer() {20782, 20808, 20830, 20854, 34790, 35018, 20886, 20918, 20948, 20976, 21008, 21032}
            Dim name As String = ResourceStrings.StringLookup.GetString(key)
            If Not voicesAvailable.Contains(name) Then _missingVoiceNames.Add(name)
        Next
        Return _missingVoiceNames.Count > 0
    End Function

    ''' <summary>
    ''' The voice combo box: the chosen voice becomes settings.voice and the engine's voice, and
    ''' its pronunciation list is loaded. A reading in progress takes it from its next chunk.
    ''' </summary>
    Private Sub OnSpeakingVoiceChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboSpeakingVoice.SelectedIndexChanged
        If cboSpeakingVoice.SelectedItem Is Nothing OrElse GetSpeechEngine() Is Nothing Then Return
        settings.voice = cboSpeakingVoice.SelectedItem.ToString()
        GetSpeechEngine().SetStringProperty(ChantStringProperty.Voice, settings.voice)
        pronunciationEditorList = GetCurrentVoicePronunciationList()
    End Sub

    ''' <summary>
    ''' Step of InitializeVoices: makes the voice just set up the engine's voice with its
    ''' pronunciation list.
    ''' </summary>
    Private Sub ChangeSettingVoice()
        GetSpeechEngine().SetStringProperty(ChantStringProperty.Voice, settings.voice)
        pronunciationEditorList = GetCurrentVoicePronunciationList()
    End Sub

    ''' <summary>
    ''' The voices named in voice tags of the text that are installed, to be tested; Nothing when
    ''' there is no text.
    ''' </summary>
    Private Function CheckVoiceErrors(ByVal text As String) As List(Of String)
        If String.IsNullOrEmpty(text) Then Return Nothing
        Dim voices As New List(Of String)
        For Each tag As Match In Regex.Matches(text, "\[voice ([^\]]+)\]", RegexOptions.IgnoreCase)
            Dim name As String = tag.Groups(1).Value
            If voicesAvailable.Contains(name) AndAlso Not voices.Contains(name) Then voices.Add(name)
        Next
        Return voices
    End Function

#End Region

#Region "Sliders"

    Private Sub OnTrackBarVolumeScroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarVolume.Scroll
        settings.volume = TrackBarVolume.Value
    End Sub

    Private Sub OnTrackBarSpeedScroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarSpeed.Scroll
        settings.speed = TrackBarSpeed.Value
    End Sub

    Private Sub OnTrackBarPitchScroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarPitch.Scroll
        settings.pitch = TrackBarPitch.Value
    End Sub

    ''' <summary>
    ''' Releasing a slider applies voice, volume and speed to the engine, and the pitch as a
    ''' property unless the engine takes pitch as markup (type 7), where the next chunk carries it.
    ''' </summary>
    Private Sub OnTrackBarMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TrackBarVolume.MouseUp, TrackBarSpeed.MouseUp, TrackBarPitch.MouseUp
        ApplyVoiceSettings()
        If CheckTheVoiceType() <> 7 Then
            GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Pitch, settings.pitch)
        End If
    End Sub

#End Region

#Region "Speaking"

    ''' <summary>
    ''' True when the text holds something to read; otherwise the message is shown and False
    ''' returned.
    ''' </summary>
    Private Function IsTextValid(ByVal text As String, ByVal message As String) As Boolean
        If IsTextEmptyOrSpace(text) Then
            ShowMessageBox(message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Return False
        End If
        Return True
    End Function

    Private Function IsTextEmptyOrSpace(ByVal text As String) As Boolean
        Return String.IsNullOrEmpty(text) OrElse text.Trim().Length = 0
    End Function

    ''' <summary>
    ''' While the proof-reader speaks, a command is deferred: the reader is stopped and the command,
    ''' named as OpenDialogAfterStop knows it, runs again afterwards. True when deferred.
    ''' </summary>
    Private Function StopSpeakHotKey(ByVal commandName As String) As Boolean
        If IsNothing(prfReader) OrElse Not prfReader.start Then Return False
        prfReader.StopSpeak()
        If String.IsNullOrEmpty(commandName) Then Return False
        BeginInvoke(New DialogInvokeDelegate(AddressOf OpenDialogAfterStop), commandName)
        Return True
    End Function

    ''' <summary>
    ''' A paused job is resumed by the click (2: nothing new starts); otherwise 1.
    ''' </summary>
    Private Function BtnResume() As Integer
        If start AndAlso pause = 1 Then
            TogglePause()
            Return 2
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Speaks the document from the given editor position to its end: the text is selected and
    ''' goes through the selection reader (licence word limit, syntax check, pronunciation, chunks
    ''' for long registered texts). The caller has passed the purchase reminder. True when speech
    ''' was started.
    ''' </summary>
    Private Function SpeakFromPosition(ByVal position As Integer) As Boolean
        Dim length As Integer = ReplaceDoubleNewline(txControlEditor.Text).Length
        If position < 0 OrElse position >= length Then position = 0
        txControlEditor.Select(position, length - position)
        speak = False
        IsInvokedFromThread = True
        SpeakSelection()
        IsInvokedFromThread = False
        Return speak AndAlso Not HasSyntaxError
    End Function

    ''' <summary>
    ''' Speak Current File from the Speak menu: reads the document from its start, or pauses and
    ''' resumes a reading in progress.
    ''' </summary>
    Private Sub PreparetoPlay()
        If start Then
            TogglePause()
        Else
            SpeakFromPosition(0)
        End If
    End Sub

    ''' <summary>
    ''' Speaks the document just loaded by the checked-files run.
    ''' </summary>
    Private Sub SpeakCurrentFile()
        SpeakFromPosition(0)
    End Sub

    ''' <summary>
    ''' Speaks from the cursor to the end of the document, after the purchase reminder. While a job
    ''' runs, the user may stop it, and the command runs again once it has stopped.
    ''' </summary>
    Private Sub SpeakCurrentPosition()
        If cboSpeakingVoice.Items.Count = 0 Then
            ShowNoVoicesWarning()
            Return
        End If
        If start Then
            RestoreMinimizedWindow()
            If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                callDialogAfterStop = ResourceStrings.StringLookup.GetString(26470)
                StopConversion(False)
            End If
            Return
        End If
        If StopSpeakHotKey(ResourceStrings.StringLookup.GetString(26470)) Then Return
        If Not IsTextValid(txControlEditor.Text, ResourceStrings.StringLookup.GetString(22364)) Then Return
        If Not CanUseFeature() Then Return
        SpeakFromPosition(txControlEditor.Selection.Start)
    End Sub

    ''' <summary>
    ''' Re-runs a speak command after a stop: 0 speaks the document, 1 speaks from the cursor.
    ''' </summary>
    Private Sub SelectSpeakMode(ByVal mode As Integer)
        If mode = 0 Then
            SpeakEditorText(Nothing, Nothing)
        Else
            SpeakCurrentPosition()
        End If
    End Sub

    ''' <summary>
    ''' Starts the start-up delay before Quick Start; True shows it at the next tick.
    ''' </summary>
    Private Sub StartQuickStartDelay(ByVal immediately As Boolean)
        _showQuickStartNow = immediately
        tmrWaitSpell.Enabled = True
    End Sub

    ''' <summary>
    ''' Sets the size of the whole highlighted-areas run before its chunk is played, so progress
    ''' covers all chunks.
    ''' </summary>
    Private Sub PrepareChunkPlayback()
        _totalLength = Math.Max(1, SpeechChunks.Sum(Function(chunk) chunk.Size))
    End Sub

    ''' <summary>
    ''' Last step before a text is played: it is kept for the word search of engine 4, the start of
    ''' audio is asked for (it sets the running controls), and the editor markup becomes engine
    ''' markup.
    ''' </summary>
    Private Function PrepareSpeechText(ByVal text As String) As String
        GetSpeechEngine().RegisterCallback(ChantCallback.AudioStart)
        text = InputModifiedText(text, CheckTheVoiceType() = 7)
        _speakText = text
        Return text
    End Function

    ''' <summary>
    ''' As TestSyntax, for engine 4, which is handed the text as it is.
    ''' </summary>
    Private Sub StreamText(ByVal text As String)
        FliteText = text
        TestSyntax(text)
    End Sub

    ''' <summary>
    ''' After a stop: the toolbar and menus return to idle and the voice panel is enabled again.
    ''' </summary>
    Private Sub ResetPlaybackControls()
        If speak Then
            ShowPlayControls()
        Else
            ShowConvertControls()
        End If
        pnlStatusSettings.Enabled = True
        tstrpbSpeakCurrentFile.Enabled = True
        tstrpbSpeakCurrentPosition.Enabled = True
        tstrpbSpeakHighlightedText.Enabled = True
    End Sub

    ''' <summary>
    ''' Stops the proof-reader's speech.
    ''' </summary>
    Private Sub StopSpeech()
        If Not IsNothing(prfReader) AndAlso prfReader.start Then prfReader.StopSpeak()
    End Sub

    ''' <summary>
    ''' Stops the voice sample.
    ''' </summary>
    Private Sub StopVoice()
        If Not IsNothing(_voicePlayer) Then
            _voicePlayer.ReleaseComObjects()
            _voicePlayer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 0 while speaking, 2 while paused, 1 when stopped.
    ''' </summary>
    Private Function GetReaderPlayingOrPausedOrStopped() As Integer
        If pause = 1 Then Return 2
        If start Then Return 0
        Return 1
    End Function

    ''' <summary>
    ''' Keeps the cursor as the reading position of the document.
    ''' </summary>
    Private Sub SaveReadingPosition()
        AppState.SpeechSession.ResumeOffset = txControlEditor.Selection.Start
    End Sub

    ''' <summary>
    ''' Reading continues from the saved reading position, if there is one (True).
    ''' </summary>
    Private Function _ReadFromPrevious() As Boolean
        If AppState.SpeechSession.ResumeOffset <= 0 Then Return False
        BeginInvoke(New RefreshSpeakDelegate(AddressOf _ReadFromPreviousHelper))
        Return True
    End Function

    ''' <summary>
    ''' Reads from the saved reading position, on the UI thread.
    ''' </summary>
    Private Sub _ReadFromPreviousHelper()
        If InvokeRequired Then
            Invoke(New RefreshSpeakDelegate(AddressOf _ReadFromPreviousHelper))
            Return
        End If
        SpeakFromPosition(AppState.SpeechSession.ResumeOffset)
    End Sub

    ''' <summary>
    ''' Decides whether the word at this position is highlighted as the engine reports it. Inside
    ''' a pronunciation that replaced a word, the original word (_tailStart, _tailLength) is
    ''' highlighted instead; pronunciationShift collects how much longer the pronunciations before the
    ''' position are, so later positions are moved back onto the editor text.
    ''' </summary>
    Private Function HighLigthWordAllowed(ByVal position As Integer) As Boolean
        _tailLength = 0
        pronunciationShift = 0
        If skipPronunciation Is Nothing Then Return True
        For Each skip As SkipPositionHighlight In skipPronunciation
            If position >= skip.startPosition AndAlso position < skip.endPosition Then
                _tailStart = skip.wordPosition
                _tailLength = skip.wordLength
                Return False
            End If
            If skip.endPosition <= position Then pronunciationShift += skip.extraLength
        Next
        Return True
    End Function

#End Region

#Region "Text preparation"

    ''' <summary>
    ''' Line ends counted as one character, as the editor counts them.
    ''' </summary>
    Private Function ReplaceDoubleNewline(ByVal text As String) As String
        If text Is Nothing Then Return String.Empty
        Return text.Replace(vbCrLf, vbLf)
    End Function

    ''' <summary>
    ''' Paragraph breaks become spaces for an engine that reads the text as markup (type 7); the
    ''' length stays the same, so positions still match the editor.
    ''' </summary>
    Private Function ReplaceParagraph(ByVal text As String, ByVal isMarkupEngine As Boolean) As String
        If Not isMarkupEngine Then Return text
        Return text.Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    ''' <summary>
    ''' Typographic quotes become plain ones (same length).
    ''' </summary>
    Private Function RemoveSmartQuotes(ByVal text As String) As String
        Return text.Replace(ChrW(&H2018), "'").Replace(ChrW(&H2019), "'").Replace(ChrW(&H201C), """").Replace(ChrW(&H201D), """")
    End Function

    ''' <summary>
    ''' Drops pauses of zero length.
    ''' </summary>
    Private Function RemoveZeroSilence(ByVal text As String) As String
        Return Regex.Replace(text, "<break time=""0m?s""\s*/>|<silence msec=""0""\s*/>", String.Empty)
    End Function

    ''' <summary>
    ''' The editor markup as the engine reads it: "[pause]=N]" becomes a break of N ms, the other
    ''' editor tags (emphasis, accent, tag, voice) are dropped.
    ''' </summary>
    Private Function InputModifiedText(ByVal text As String, ByVal isMarkupEngine As Boolean) As String
        text = Regex.Replace(text, "\[pause\]=(\d+)\]", "<break time=""$1ms""/>", RegexOptions.IgnoreCase)
        Return Regex.Replace(text, "\[\\?a\]|\[\\?class=""accent""\]|\[tag\]=[^\]]*\]|\[voice [^\]]*\]", String.Empty, RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' The text as one markup document for the file writer.
    ''' </summary>
    Private Function WrapInSpeakElement(ByVal text As String) As String
        Return "<speak>" & text & "</speak>"
    End Function

    ''' <summary>
    ''' Breaks runs longer than the engine's phrase length (MaxPhraseLength) with a line end at the
    ''' last space, so no phrase handed to the engine is longer.
    ''' </summary>
    Private Function ConvertToChunks(ByVal text As String) As String
        Dim limit As Integer = GetSpeechEngine().GetNumberProperty(ChantNumberProperty.MaxPhraseLength)
        If limit <= 0 Then Return text
        Dim result As New System.Text.StringBuilder(text)
        Dim phraseStart As Integer = 0
        Dim lastSpace As Integer = -1
        For index As Integer = 0 To result.Length - 1
            Dim c As Char = result(index)
            If c = "."c OrElse c = "!"c OrElse c = "?"c OrElse c = vbLf OrElse c = vbCr Then
                phraseStart = index + 1
                lastSpace = -1
            ElseIf c = " "c Then
                If index - phraseStart > limit AndAlso lastSpace > phraseStart Then
                    result(lastSpace) = vbLf(0)
                    phraseStart = lastSpace + 1
                End If
                lastSpace = index
            End If
        Next
        Return result.ToString()
    End Function

#End Region

#Region "Pronunciation"

    ''' <summary>
    ''' The pronunciation entries kept for the current voice.
    ''' </summary>
    Private Function GetCurrentVoicePronunciationList() As ArrayList
        Dim list As New ArrayList()
        If settings Is Nothing OrElse settings.pronunciationTableList Is Nothing Then Return list
        For Each entry As PronunciationSettings In settings.pronunciationTableList
            If entry.voice = settings.voice Then
                Dim column As New PronunciationColumn()
                column.word = entry.word
                column.pronunciation = entry.pronunciation
                column.caseMatch = entry.caseMatch
                column.phoneme = entry.phoneme
                list.Add(column)
            End If
        Next
        Return list
    End Function

    ''' <summary>
    ''' Reads the saved pronunciation table (DictionaryData) and loads the current voice's entries.
    ''' </summary>
    Private Sub LoadPronunciationTable(ByVal value As String)
        Dim table As List(Of PronunciationSettings) = TryCast(DeserializeFromBase64(value), List(Of PronunciationSettings))
        If table Is Nothing Then Return
        settings.pronunciationTableList = table
        pronunciationEditorList = GetCurrentVoicePronunciationList()
    End Sub

    ''' <summary>
    ''' Marker that stands for an entry of pronunciationEditorList in the text being prepared; pair
    ''' is the entry index, then the position pair ParsePositionPair reads.
    ''' </summary>
    Private Shared Function PronunciationMarker(ByVal pair As String) As String
        Return "<tsPronunciationTag £$(" & pair & ")></tsPronunciationTag>"
    End Function

    ''' <summary>
    ''' Each whole-word occurrence of a (non-phoneme) entry's word is replaced by the entry's
    ''' marker; then each marker gets its entry index and its distance from the end of the marker
    ''' before, the gap CollectSkipHighlights walks the spoken text by.
    ''' </summary>
    Private Function AddPronunciationToReadContentString(ByVal content As String) As String
        For index As Integer = 0 To pronunciationEditorList.Count - 1
            Dim entry As PronunciationColumn = CType(pronunciationEditorList(index), PronunciationColumn)
            If Not entry.phoneme AndAlso Not String.IsNullOrEmpty(entry.word) Then
                content = ReplaceWholeWord(content, entry.word, PronunciationMarker(index.ToString()), entry.caseMatch)
            End If
        Next
        Dim previousEnd As Integer = 0
        Dim marker As String = Regex.Escape(PronunciationMarker("0")).Replace("0", "(\d+)")
        Return Regex.Replace(content, marker, Function(m As Match)
                                                  Dim gap As Integer = m.Index - previousEnd
                                                  previousEnd = m.Index + m.Length
                                                  Return PronunciationMarker(m.Groups(1).Value & "," & gap)
                                              End Function)
    End Function

    ''' <summary>
    ''' Each marker becomes its entry's pronunciation.
    ''' </summary>
    Private Function ReplaceMarkersWithPronunciation(ByVal text As String) As String
        Return Regex.Replace(text, "<tsPronunciationTag £\$\((\d+)[^)]*\)></tsPronunciationTag>", Function(m As Match) CType(pronunciationEditorList(CInt(m.Groups(1).Value)), PronunciationColumn).pronunciation)
    End Function

    ''' <summary>
    ''' Replaces the word where it stands as a whole word (no letter or digit on either side).
    ''' </summary>
    Private Function ReplaceWholeWord(ByVal text As String, ByVal word As String, ByVal replacement As String, ByVal matchCase As Boolean) As String
        Dim options As RegexOptions = If(matchCase, RegexOptions.None, RegexOptions.IgnoreCase)
        Return Regex.Replace(text, "(?<![\p{L}\p{N}])" & Regex.Escape(word) & "(?![\p{L}\p{N}])", Function(m As Match) replacement, options)
    End Function

    Private Function IsCharAlphanumeric(ByVal c As Char) As Boolean
        Return Char.IsLetterOrDigit(c)
    End Function

    ''' <summary>
    ''' Tools > Pronunciation and the toolbar button: the pronunciation editor.
    ''' </summary>
    Private Sub ShowPronunciationDialog()
        If _pronunciationEditor Is Nothing OrElse _pronunciationEditor.IsDisposed Then _pronunciationEditor = New PronunciationEditor()
        OpenPronunciationEditor()
    End Sub

#End Region

#Region "Editor"

    ''' <summary>
    ''' Marks the selection as a highlighted area: the start and end markers go around it, and the
    ''' marked passage is coloured.
    ''' </summary>
    Private Sub HighlightSelection()
        Dim selStart As Integer = txControlEditor.Selection.Start
        Dim marked As String = ResourceStrings.StringLookup.GetString(910) & txControlEditor.Selection.Text & ResourceStrings.StringLookup.GetString(934)
        txControlEditor.Selection.Text = marked
        txControlEditor.Select(selStart, marked.Length)
        HighlightMarkedSelection()
    End Sub

    ''' <summary>
    ''' Removes the highlighted-area markers from the selection, or from the marked passage the
    ''' selection lies in.
    ''' </summary>
    Private Sub RemoveHighlight(ByVal keepSelection As Boolean)
        Dim startMarker As String = ResourceStrings.StringLookup.GetString(910)
        Dim endMarker As String = ResourceStrings.StringLookup.GetString(934)
        Dim text As String = ReplaceDoubleNewline(txControlEditor.Text)
        Dim selStart As Integer = txControlEditor.Selection.Start
        Dim selEnd As Integer = selStart + txControlEditor.Selection.Length
        Dim before As Integer = text.LastIndexOf(startMarker, Math.Max(0, selStart - 1), StringComparison.CurrentCultureIgnoreCase)
        If before >= 0 AndAlso text.IndexOf(endMarker, before, StringComparison.CurrentCultureIgnoreCase) >= selStart Then selStart = before
        Dim after As Integer = text.IndexOf(endMarker, selStart, StringComparison.CurrentCultureIgnoreCase)
        If after >= 0 AndAlso after + endMarker.Length > selEnd Then selEnd = after + endMarker.Length
        txControlEditor.Select(selStart, selEnd - selStart)
        Dim cleaned As String = Regex.Replace(txControlEditor.Selection.Text, Regex.Escape(startMarker) & "|" & Regex.Escape(endMarker), String.Empty, RegexOptions.IgnoreCase)
        txControlEditor.Selection.Text = cleaned
        If keepSelection Then txControlEditor.Select(selStart, cleaned.Length)
    End Sub

    ''' <summary>
    ''' Shows the selection; True first widens it to whole sentences.
    ''' </summary>
    Private Sub SelectWholeSentence(ByVal extend As Boolean)
        If extend Then
            Dim text As String = ReplaceDoubleNewline(txControlEditor.Text)
            Dim selStart As Integer = txControlEditor.Selection.Start
            Dim selEnd As Integer = selStart + txControlEditor.Selection.Length
            Dim stops() As Char = {"."c, "!"c, "?"c, ControlChars.Lf}
            selStart = If(selStart > 0, text.LastIndexOfAny(stops, selStart - 1) + 1, 0)
            Dim found As Integer = text.IndexOfAny(stops, Math.Min(selEnd, text.Length))
            selEnd = If(found < 0, text.Length, found + 1)
            txControlEditor.Select(selStart, selEnd - selStart)
        End If
        txControlEditor.HideSelection = False
        txControlEditor.Focus()
    End Sub

#End Region

End Class
