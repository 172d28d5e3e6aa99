Imports System.IO
Imports App.Resources2

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Conversion to audio "

    Private _mp3Timer As Timer

    ''' <summary>
    ''' Follows the MP3 encode (75 to 100 % of the bar) through OnProgressTimerTick. Made on first
    ''' use with its Tick joined there.
    ''' </summary>
    Private ReadOnly Property Mp3Timer As Timer
        Get
            If _mp3Timer Is Nothing Then
                _mp3Timer = New Timer()
                _mp3Timer.Interval = 250
                AddHandler _mp3Timer.Tick, AddressOf OnProgressTimerTick
            End If
            Return _mp3Timer
        End Get
    End Property

    ''' <summary>
    ''' File > Convert to Audio: converts the current document with the format chosen (0 MP3,
    ''' 1 WAV) preselected in the audio dialog, through the gates of Convert Current File.
    ''' </summary>
    Private Sub ConvertDocument(ByVal conversionIndex As Integer)
        If conversionIndex = 0 Then
            settings.outputFormat = ResourceStrings.StringLookup.GetString(9958)
        Else
            settings.outputFormat = "wav"
        End If
        ConvertCurrentFileClick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Moves the batch on to the next checked file once the handler that finished the last one has
    ''' returned.
    ''' </summary>
    Private Sub ProcessNextFile(ByVal conversionIndex As Integer)
        BeginInvoke(New MethodInvoker(Sub() StartProcessing(conversionIndex)))
    End Sub

    ''' <summary>
    ''' True while a checked file remains from SegmentCount on.
    ''' </summary>
    Private Function HasCheckedFileLeft(ByVal state As Object) As Boolean
        For index As Integer = SegmentCount To lvwOpenedFileList.Items.Count - 1
            If lvwOpenedFileList.Items(index).Checked Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A conversion batch needs a usable output folder; its progress timer is armed for the MP3
    ''' step and the end of each file is asked for from the engine. A spoken batch needs nothing.
    ''' </summary>
    Private Function PrepareBatchConversion() As Boolean
        If Not _audioConvertMode Then Return True
        If Not ValidateOutputSettings(Nothing) Then Return False
        GetSpeechEngine().RegisterCallback(Chant.Shared.ChantCallback.ProcessActive)
        Mp3Timer.Enabled = True
        Return True
    End Function

    ''' <summary>
    ''' Keeps the output format one of the audio dialog's (an unknown one becomes MP3) and makes
    ''' sure the output folder exists. When it cannot be made the user picks another folder.
    ''' Returns DialogResult.Cancel (2) when none is picked, else DialogResult.OK.
    ''' </summary>
    Private Function CheckSaveFormat() As Integer
        If Not "wav".Equals(settings.outputFormat, StringComparison.CurrentCultureIgnoreCase) Then
            settings.outputFormat = ResourceStrings.StringLookup.GetString(9958)
        End If
        Try
            Directory.CreateDirectory(settings.destDir)
            Return DialogResult.OK
        Catch ex As Exception
            Using folderDialog As New FolderBrowserDialog()
                RestoreMinimizedWindow()
                If folderDialog.ShowDialog(Me) <> DialogResult.OK Then Return DialogResult.Cancel
                settings.destDir = folderDialog.SelectedPath
            End Using
        End Try
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' True when the output format and folder are usable (see CheckSaveFormat).
    ''' </summary>
    Private Function ValidateOutputSettings(ByVal state As Object) As Boolean
        Return CheckSaveFormat() <> DialogResult.Cancel
    End Function

    ''' <summary>
    ''' True when no earlier conversion is still writing its output: neither the WAV join thread
    ''' nor the MP3 encoder is at work.
    ''' </summary>
    Private Function NoOutputPending(ByVal state As Object) As Boolean
        Return Not _isJoining AndAlso IsNothing(_mp3Converter)
    End Function

    ''' <summary>
    ''' Vetoes ConvertText while an earlier output is still written (an encode cannot be paused),
    ''' or, for a new conversion, when no voice is installed. Otherwise the progress timer is
    ''' armed for the MP3 step and the end of the conversion is asked for from the engine.
    ''' </summary>
    Private Function CanStartConversion(ByVal state As Object) As Boolean
        If Not NoOutputPending(Nothing) Then Return False
        If Not start AndAlso cboSpeakingVoice.Items.Count = 0 Then
            ShowNoVoicesWarning()
            Return False
        End If
        GetSpeechEngine().RegisterCallback(Chant.Shared.ChantCallback.ProcessActive)
        Mp3Timer.Enabled = True
        Return True
    End Function

    ''' <summary>
    ''' A click on a paused job is taken as Stop (2: nothing new starts); otherwise 1.
    ''' </summary>
    Private Function ExpirePlayFunction() As Integer
        If pause = 1 Then
            StopConversion(False)
            Return 2
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Refreshes the Play Audio menu from the converted files of the list.
    ''' </summary>
    Private Sub RefreshPlayAudioMenu()
        RebuildFileIndex()
        RebuildRecentFilesMenu()
    End Sub

    ''' <summary>
    ''' While idle, the output name of a titled document follows its title: destDir, the title up
    ''' to its extension, and the output format.
    ''' </summary>
    Private Sub AdjustMp3FilenameToTitle()
        If start Or pause = 1 Then Return
        Dim marker As Integer = lblTitle.Text.LastIndexOf(ResourceStrings.StringLookup.GetString(358))
        If marker <= 0 OrElse String.IsNullOrEmpty(settings.destDir) Then Return
        convertToFileName = settings.destDir.TrimEnd("\"c) & ResourceStrings.StringLookup.GetString(10218) & lblTitle.Text.Substring(0, marker) & ResourceStrings.StringLookup.GetString(358) & settings.outputFormat
    End Sub

    ''' <summary>
    ''' Checks the MP3 or the WAV item of File > Convert to Audio as the output format says.
    ''' </summary>
    Private Sub updateFormatRadioState()
        Dim isWave As Boolean = "wav".Equals(settings.outputFormat, StringComparison.CurrentCultureIgnoreCase)
        mnuConvertToMp3.Checked = Not isWave
        mnuConvertToWav.Checked = isWave
    End Sub

    ''' <summary>
    ''' Forgets the converted output of the list item at index (its stored file and file list and
    ''' its converted-file column).
    ''' </summary>
    Private Sub ResetItemStatus(ByVal index As Integer)
        If index < 0 OrElse index >= lvwOpenedFileList.Items.Count Then Return
        Dim store As DataStore = CType(lvwOpenedFileList.Items(index).Tag, DataStore)
        store.ConvertedFile = ""
        store.FileList = Nothing
        lvwOpenedFileList.Items(index).Tag = store
        lvwOpenedFileList.Items(index).SubItems(4).Text = ""
        UpdateListItem(index)
        RebuildFileIndex()
    End Sub

    ''' <summary>
    ''' Reads the DirectShow-style events of the MP3 encoder or the voice sample. The end of an
    ''' encode (done or failed) releases the encoder and finishes the run; the end of a sample
    ''' releases the sample player.
    ''' </summary>
    Private Sub OnGraphNotify()
        Try
            Dim eventCode As Integer
            Dim param1 As IntPtr
            Dim param2 As IntPtr
            If Not IsNothing(_mp3Converter) AndAlso Not IsNothing(_mp3Converter.mediaEvent) Then
                Do While Not IsNothing(_mp3Converter) AndAlso Not IsNothing(_mp3Converter.mediaEvent) AndAlso _mp3Converter.mediaEvent.GetEvent(eventCode, param1, param2, 0) = 0
                    _mp3Converter.mediaEvent.FreeEventParams(eventCode, param1, param2)
                    If eventCode = ConvertToMp3.EC_COMPLETE Or eventCode = ConvertToMp3.EC_ERRORABORT Then
                        OnClipCompleted()
                        _mp3Converter.ReleaseComObjects()
                        _mp3Converter = Nothing
                        mP3conversionComplete = True
                        WaitForMp3Completion(eventCode = ConvertToMp3.EC_COMPLETE)
                    End If
                Loop
            ElseIf Not IsNothing(_voicePlayer) AndAlso Not IsNothing(_voicePlayer.mediaEvent) Then
                Do While Not IsNothing(_voicePlayer) AndAlso Not IsNothing(_voicePlayer.mediaEvent) AndAlso _voicePlayer.mediaEvent.GetEvent(eventCode, param1, param2, 0) = 0
                    _voicePlayer.mediaEvent.FreeEventParams(eventCode, param1, param2)
                    If eventCode = ConvertToMp3.EC_COMPLETE Or eventCode = ConvertToMp3.EC_ERRORABORT Then
                        OnClipCompleted()
                        StopVoice()
                    End If
                Loop
            End If
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The clip has ended or was stopped: the progress timer stops, and a finished encode shows a
    ''' full bar.
    ''' </summary>
    Private Sub OnClipCompleted()
        Mp3Timer.Enabled = False
        If Not IsNothing(_mp3Converter) AndAlso Not stopped Then
            pbarProgress.Value = pbarProgress.Maximum
            lblCounter.Text = pbarProgress.Value.ToString() & "%"
        End If
    End Sub

    ''' <summary>
    ''' Ends an MP3 run once the released encoder has let go of its files. The intermediate WAV is
    ''' deleted. A written MP3 gets its tags and joins the Play Audio list; a stopped or failed one
    ''' is deleted and the item forgets it. The form then goes idle (and a batch moves on).
    ''' </summary>
    ''' <param name="encoded">True when the encoder reported the MP3 written.</param>
    Private Sub WaitForMp3Completion(Optional ByVal encoded As Boolean = False)
        Try
            If Not String.IsNullOrEmpty(SourceFilePath) AndAlso Not SourceFilePath.Equals(convertToFileName) AndAlso File.Exists(SourceFilePath) Then
                DeleteFileWithRetry(SourceFilePath)
            End If
            If encoded AndAlso File.Exists(convertToFileName) Then
                WriteAudioTags(convertToFileName)
                RebuildFileIndex()
            Else
                If File.Exists(convertToFileName) Then DeleteFileWithRetry(convertToFileName)
                ShowStatusText(Strings2.Message174())
                ClearCurrentFileStatus()
            End If
            ShowConvertControls()
            ResetAfterSpeak(False)
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the MP3, WAV, background-music and voice output settings from a settings-file
    ''' section (a Base64 serialized Settings.MP3Settings, WaveSettings, BackgroundMusicSettings or
    ''' VoiceSettings). A value of another kind changes nothing.
    ''' </summary>
    Private Sub LoadConvertingAudio(ByVal value As String)
        Dim section As Object = DeserializeFromBase64(value)
        If TypeOf section Is Settings.MP3Settings Then
            Dim mp3 As Settings.MP3Settings = CType(section, Settings.MP3Settings)
            settings.bitRate = mp3.bitRate
            settings.mp3Channel = mp3.mp3Channel
            settings.mp3Frequency = mp3.mp3Frequency
            settings.outputFormat = mp3.outputFormat
            settings.quality = mp3.quality
        ElseIf TypeOf section Is Settings.WaveSettings Then
            Dim wave As Settings.WaveSettings = CType(section, Settings.WaveSettings)
            settings.bitSize = wave.bitSize
            settings.channel = wave.channel
            settings.compressor = wave.compressor
            settings.frequency = wave.frequency
        ElseIf TypeOf section Is Settings.BackgroundMusicSettings Then
            Dim music As Settings.BackgroundMusicSettings = CType(section, Settings.BackgroundMusicSettings)
            settings.backgroundMusicVolume = music.backgroundMusicVolume
            settings.backMusicPath = music.backMusicPath
            settings.shouldBackMusic = music.shouldBackMusic
        ElseIf TypeOf section Is Settings.VoiceSettings Then
            Dim voiceSection As Settings.VoiceSettings = CType(section, Settings.VoiceSettings)
            settings.audioFormat = voiceSection.audioFormat
            settings.destDir = voiceSection.destDir
        End If
    End Sub

#End Region

End Class
