Imports Chant.Shared
Imports System.Xml
Imports System.IO
Imports Settings

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public playHotKey As Keys
    Public playHotModifier As Settings.Settings.ModifierKeys
    Public pauseHotKey As Keys
    Public pauseHotModifier As Settings.Settings.ModifierKeys
    Public stopHotKey As Keys
    Public stopHotModifier As Settings.Settings.ModifierKeys
    Public donotShowDlgHotKey As Keys
    Public donotShowDlgHotModifier As Settings.Settings.ModifierKeys
    ''' <summary>
    ''' Used by WriteReminderXml as the target file whenever it is given an empty path.
    ''' </summary>
    Private _defaultXmlPath As String
    ''' <summary>
    ''' Passed unchanged to ChangeApplicationSettings when the pending action calls for it; no code
    ''' here assigns it.
    ''' </summary>
    Private _settingsChangeKind As Integer

#Region "Functions and Subs that used to call to others files"


    'Used to call Dialog after the process was stop
    Public Sub OpenDialogAfterStop(ByVal dialogName As Object)
        ' Set first so that a dispatched call to SetTheVoiceSettings gets past its loaded check.
        _isLoaded = True
        Cursor.Current = Cursors.Default
        ' Cleared before dispatching, so an action that stops speaking again can record a new
        ' pending action without it being overwritten afterwards.
        Me.callDialogAfterStop = String.Empty
        ' Each case compares against a looked-up resource string, so the caller must pass exactly
        ' the string that was stored, such as the one SetTheVoiceSettings puts in
        ' callDialogAfterStop.
        Select Case dialogName.ToString()
            Case ResourceStrings.StringLookup.GetString(26092)
                If Not IsNothing(_voiceDialog) Then
                    ' Reruns the voice dialog's selection handler with no sender or event data,
                    ' but only if the dialog has already been created.
                    _voiceDialog.cbxVoice_SelectedIndexChanged(Nothing, Nothing)
                End If
            Case ResourceStrings.StringLookup.GetString(26134)
                If Not IsNothing(_voiceDialog) Then
                End If
            Case ResourceStrings.StringLookup.GetString(24778)
                ' Invoke runs the handler on the form's UI thread and blocks until it returns; all
                ' three path arguments are Nothing.
                Me.Invoke(New PathSelectHandler(AddressOf Me.ActivateAndOpen), New Object() {Nothing, Nothing, Nothing})
            Case ResourceStrings.StringLookup.GetString(26178)
                ' Completes the round trip started in SetTheVoiceSettings: that method stored this
                ' same string and stopped the reader, and here it is called again with nothing
                ' left speaking.
                Me.SetTheVoiceSettings()
            Case ResourceStrings.StringLookup.GetString(26062)
                Me.OpenFile()
            Case ResourceStrings.StringLookup.GetString(22642)
                Me.OpenDocumentTab(True, Nothing)
            Case ResourceStrings.StringLookup.GetString(22660)
                Me.CloseDocument(True)
            Case ResourceStrings.StringLookup.GetString(26192)
                Me.ChangeApplicationSettings(_settingsChangeKind)
            Case ResourceStrings.StringLookup.GetString(26212)
                Me.AddBookmark(Nothing, Nothing)
            Case ResourceStrings.StringLookup.GetString(26240)
                Me.GoToBookmark(Nothing, Nothing)
            Case ResourceStrings.StringLookup.GetString(22378)
                Me.BeginSpeaking()
            Case ResourceStrings.StringLookup.GetString(22332)
                Me.SpeakPageText()
            Case ResourceStrings.StringLookup.GetString(26272)
                Me.SpeakEditorText(Nothing, Nothing)
            Case ResourceStrings.StringLookup.GetString(26306)
                Me.ConvertCurrentFileClick(Nothing, Nothing)
            Case ResourceStrings.StringLookup.GetString(25512)
                Me.RunQueuedAction()
            Case ResourceStrings.StringLookup.GetString(25902)
                Me.SpeakSelection()
            Case ResourceStrings.StringLookup.GetString(26346)
                Me.SpeakSelectedFilesClick(Nothing, Nothing)
            Case ResourceStrings.StringLookup.GetString(26384)
                Me.ConvertSelectedFilesClick(Nothing, Nothing)
            Case ResourceStrings.StringLookup.GetString(26426)
                ' The two speak-mode cases differ only in the index passed, 0 here and 1 below.
                Me.SelectSpeakMode(0)
            Case ResourceStrings.StringLookup.GetString(26470)
                Me.SelectSpeakMode(1)
            Case ResourceStrings.StringLookup.GetString(26514)
                Me.OnConvertAllToMp3Click(Nothing, Nothing)
            Case ResourceStrings.StringLookup.GetString(26556)
                Me.OnConvertAllToWavClick(Nothing, Nothing)
            Case ResourceStrings.StringLookup.GetString(26598)
                Me.OnBeginSpeakingClick(Nothing, Nothing)
            Case ResourceStrings.StringLookup.GetString(26676)
                Me.HandleStartStop()
            Case ResourceStrings.StringLookup.GetString(26694)
                Me.ShowReminderDialog()
        End Select
    End Sub
    Public Sub SetTheVoiceSettings()
        ' Calls made before the form has been marked loaded do nothing, which also covers any call
        ' that arrives during startup.
        If Not _isLoaded Then
            Return
        End If
        ' Called from another thread, the method marshals itself onto the UI thread through a
        ' FinishHandler delegate and then takes the Else branch there.
        If Me.InvokeRequired Then
            Me.Invoke(New FinishHandler(AddressOf Me.SetTheVoiceSettings))
        Else
            Try
                ' With no voices in the combo box there is nothing to configure, so only a warning
                ' is shown.
                If cboSpeakingVoice.Items.Count = 0 Then
                    Me.ShowNoVoicesWarning()
                    Return
                End If
                If Me.start = False Then
                    ' If the proofreader is still speaking, the dialog is deferred: the pending
                    ' action is recorded, speech is stopped, and OpenDialogAfterStop, given this
                    ' string, calls this method again.
                    If Not IsNothing(Me.prfReader) AndAlso Me.prfReader.start Then
                        Me.callDialogAfterStop = ResourceStrings.StringLookup.GetString(26178)
                        Me.prfReader.StopSpeak()
                        Return
                    End If
                    ' The reader control is disabled before the modal dialog opens.
                    Me.tmrWaitSpell.Enabled = False
                    If IsNothing(_voiceDialog) Then
                        ' Created once with the speech controller and reused for every later call,
                        ' so the dialog keeps its state between openings.
                        _voiceDialog = New VoiceDialog(Me.GetSpeechEngine())
                    End If
                    If _voiceDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        ' On OK, the controller gets the voice, volume and rate held in settings,
                        ' not values read back from the dialog, and LoadVoiceSettings runs
                        ' afterwards.
                        Me.GetSpeechEngine().SetStringProperty(ChantStringProperty.Voice, settings.voice)
                        Me.GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Volume, settings.volume)
                        Me.GetSpeechEngine().SetNumberProperty(ChantNumberProperty.Speed, settings.speed)
                        Me.LoadVoiceSettings()
                    End If
                Else
                    ' A conversion is running: the session is marked paused for the dialog and the
                    ' window is restored so the yes/no question can be seen.
                    AppState.SpeechSession.PausedForDialog = True
                    Me.RestoreMinimizedWindow()
                    If ShowMessageBox(App.Resources2.Strings2.Message156(), App.Resources2.Strings2.Message180(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        ' Only a Yes answer records the pending voice-settings action and stops
                        ' the conversion; with No, nothing else happens here.
                        Me.callDialogAfterStop = ResourceStrings.StringLookup.GetString(26178)
                        Me.StopConversion(False)
                    End If
                End If
            Catch ex As Exception
                ' Any failure in this branch goes to the error reporter tagged with the form's
                ' name, not up to the caller.
                Me.ShowErrorReporter(ex, Me.Name)
            End Try
        End If
    End Sub
#End Region
#Region "Functions and Subs that used to store settings in xml file"

    Private Sub SaveApplicationState()
        ' Nothing is saved while exiting or when no settings object exists.
        If Not _isExiting2 And Not IsNothing(settings) Then
            ' The selected UI language is copied into settings just before saving, so it is
            ' persisted together with the window geometry.
            settings.uiLanguage = languageSelected

            ' Window state, size and location are captured in a new object that replaces the
            ' stored appState each time.
            Dim savedState As New Settings.ApplicationState()
            savedState.MainWindowState = Me.WindowState
            savedState.MainWindowSize = Me.Size
            savedState.MainWindowLocation = Me.Location
            settings.appState = savedState
            Me.WriteSettingsToXmlFile()
        End If
    End Sub
    Public Sub SaveReminderXmlSettings(ByVal reminderSetting As Settings.ReminderSetting, ByVal ReminderXmlPath As String)
        If Not _isExiting2 And Not IsNothing(reminderSetting) Then
            ' The reminder object is serialized to a Base64 string, which becomes the text of the
            ' XML element written by WriteReminderXml.
            ' An empty path makes WriteReminderXml fall back to _defaultXmlPath.
            WriteReminderXml(SerializeToBase64(reminderSetting), ReminderXmlPath)
        End If
    End Sub
    'Init application settings
    Private Sub FillMissingSettings()
        Try
            ' Creates the settings object if it is missing, then fills only the fields that are
            ' still Nothing and leaves loaded values alone.
            If IsNothing(settings) Then
                settings = New Settings.Settings()
            End If
            If IsNothing(settings.defaultVoice) Then
                ' Missing voice values come from the speech controller's current state, so the
                ' result depends on which voice the controller has active at this moment.
                settings.defaultVoice = Me.GetSpeechEngine().GetStringProperty(ChantStringProperty.Voice)
            End If
            If IsNothing(settings.destDir) Then
                settings.destDir = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
            If IsNothing(settings.volume) Then
                settings.volume = Me.GetSpeechEngine().GetNumberProperty(ChantNumberProperty.Volume)
            End If
            If IsNothing(settings.speed) Then
                settings.speed = Me.GetSpeechEngine().GetNumberProperty(ChantNumberProperty.Speed)
            End If
            ' Example: a file with a volume but no voice keeps its volume, takes the controller's
            ' current voice, and only then reloads pronunciationEditorList for that voice.
            If IsNothing(settings.voice) Then
                settings.voice = Me.GetSpeechEngine().GetStringProperty(ChantStringProperty.Voice)

                'pronunciation editor value
                Me.pronunciationEditorList = Me.GetCurrentVoicePronunciationList()
            End If
            If IsNothing(settings.pitch) Then
                settings.pitch = 0
            End If
            If IsNothing(settings.mute) Then
                settings.mute = False
            End If
            If IsNothing(settings.audioFormat) Then
                settings.audioFormat = 0
            End If
            If IsNothing(settings.compressor) Then
                settings.compressor = 0
            End If
            If IsNothing(settings.frequency) Then
                settings.frequency = 8
            End If
            If IsNothing(settings.channel) Then
                settings.channel = 0
            End If
            If IsNothing(settings.bitSize) Then
                settings.bitSize = 1
            End If
            If IsNothing(settings.quality) Then
                settings.quality = 2
            End If
            If IsNothing(settings.mp3Channel) Then
                settings.mp3Channel = 0
            End If
            If IsNothing(settings.mp3Frequency) Then
                settings.mp3Frequency = 2
            End If
            If IsNothing(settings.bitRate) Then
                settings.bitRate = 8
            End If
            If IsNothing(settings.size) Then
                settings.size = 12
            End If
            If IsNothing(settings.font) Then
                settings.font = ResourceStrings.StringLookup.GetString(23696)
            End If
            If IsNothing(settings.runWhenWindowsLaunch) Then
                ' A missing autostart flag also removes the registry entry, so that the stored
                ' False and the registry agree.
                settings.runWhenWindowsLaunch = False
                Me.RemoveStartupRegistryEntry()
            End If
            If IsNothing(settings.onCloseMinimize) Then
                settings.onCloseMinimize = False
            End If
            If IsNothing(settings.highlightWord) Then
                settings.highlightWord = True
            End If
            If IsNothing(settings.readNext) Then
                settings.readNext = False
            End If
            If IsNothing(settings.askShowReplaceDialog) Then
                settings.askShowReplaceDialog = True
            End If
            If IsNothing(settings.doNotAskStopProcess) Then
                settings.doNotAskStopProcess = False
            End If
            If IsNothing(settings.actionStopProcess) Then
                settings.actionStopProcess = False
            End If
            If IsNothing(settings.backgroundMusicVolume) Then
                ' The music volume default comes from the session's shared defaults rather than a
                ' literal.
                settings.backgroundMusicVolume = AppState.SpeechSession.DefaultBackgroundMusicVolume
            End If
            If IsNothing(settings.backMusicPath) Then
                settings.backMusicPath = ""
            End If
            If IsNothing(settings.pronunciationTableList) Then
                ' Fresh empty lists are created so later code can add to them without checking for
                ' Nothing.
                settings.pronunciationTableList = New List(Of PronunciationSettings)()
            End If
            If IsNothing(settings.fileList) Then
                settings.fileList = New List(Of String)()
            End If
            If IsNothing(settings.quickStart) Then
                settings.quickStart = True
            End If
            If IsNothing(settings.disableHotKeys) Then
                settings.disableHotKeys = False
            End If
        Catch ex As Exception
        End Try
    End Sub
    'Restore default settings
    Private Sub ResetSettingsToDefaults()
        Try
            If IsNothing(settings) Then
                settings = New Settings.Settings()
            End If
            ' Unlike FillMissingSettings, every field is overwritten whether it was set or not.
            settings.destDir = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Me.pronunciationEditorList = Me.GetCurrentVoicePronunciationList()
            'General Settings
            Dim _appdefaultfont As Font
            Dim DefaultProp() As Integer
            ' DefaultProperties must return at least two values: index 1 becomes speed and index 0
            ' becomes pitch, while volume is fixed at 75.
            DefaultProp = Me.DefaultProperties("")
            settings.volume = 75
            settings.speed = DefaultProp(1)
            settings.pitch = DefaultProp(0)
            settings.mute = False
            settings.audioFormat = 0
            settings.compressor = 0
            settings.frequency = 8
            settings.channel = 0
            settings.bitSize = 1
            settings.quality = 2
            settings.mp3Channel = 0
            settings.mp3Frequency = 2
            settings.bitRate = 8
            _appdefaultfont = Me.GetDefaultFont()
            ' CInt rounds to the nearest whole number, ties going to even, so a 9.75-point font is
            ' stored as 10 and an 8.5-point font as 8.
            settings.size = CInt(_appdefaultfont.Size)
            settings.font = _appdefaultfont.FontFamily.Name
            settings.runWhenWindowsLaunch = False
            ' Clears the autostart registry value to match the False just stored.
            Me.RemoveStartupRegistryEntry()
            settings.onCloseMinimize = False
            settings.highlightWord = True
            settings.readNext = False
            settings.askShowReplaceDialog = True
            settings.doNotAskStopProcess = False
            settings.actionStopProcess = False
            settings.doNotAskForIvonaVoice = False
            settings.backgroundMusicVolume = AppState.SpeechSession.DefaultBackgroundMusicVolume
            settings.backMusicPath = ""
            settings.pronunciationTableList = New List(Of PronunciationSettings)()
            settings.fileList = New List(Of String)()
            settings.quickStart = True
            settings.uiLanguage = ""
            'HotKey Setting
            settings.donotShowDlgHotKey = AppState.SpeechSession.DefaultDialogKey
            settings.donotShowDlgHotModifier = AppState.SpeechSession.DefaultDialogModifier
            settings.pauseHotKey = AppState.SpeechSession.DefaultPauseKey
            settings.pauseHotModifier = AppState.SpeechSession.DefaultPauseModifier
            settings.stopHotKey = AppState.SpeechSession.DefaultStopKey
            settings.stopHotModifier = AppState.SpeechSession.DefaultStopModifier

            settings.disableHotKeys = False
            ' This inner handler catches only NullReferenceException, for example when the
            ' controller or editor is not available yet; all the settings assigned above stay in
            ' place.
            Try
                settings.defaultVoice = Me.GetSpeechEngine().GetStringProperty(ChantStringProperty.Voice)
                settings.voice = Me.GetSpeechEngine().GetStringProperty(ChantStringProperty.Voice)
                txControlEditor.Font = _appdefaultfont
                txControlEditor.ForeColor = Color.Black
            Catch ex As NullReferenceException
            End Try
        Catch ex As Exception
            ' Any other failure discards the settings entirely, so callers must be ready for
            ' settings to be Nothing after a reset.
            settings = Nothing
        End Try
    End Sub
    'Remove registration key from registry
    Private Sub RemoveStartupRegistryEntry()
        Try
            ' CreateSubKey opens the current user's Run key for writing, or creates it if absent.
            Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
            ' The value is deleted only when present, because DeleteValue throws for a name that
            ' does not exist.
            If IsNothing(regKey.GetValue("Chant Text Speaker")) = False Then
                regKey.DeleteValue("Chant Text Speaker")
            End If
            regKey.Close()
        Catch ex As Exception
            ' Registry errors are reported with the form's caption rather than stopping the
            ' caller.
            ShowErrorReporter(ex, Me.Text)
        End Try
    End Sub
    'Write the string into one xml file
    Private Sub WriteReminderXml(ByVal content As String, Optional ByVal xmlPath As String = "")
        Try
            Dim filePath As String = "" 'path of the file to write
            Dim xtw As XmlTextWriter
            Try
                ' An empty path means the default file; a Nothing path fails on Length inside this
                ' Try, leaving filePath empty so no file is created.
                If xmlPath.Length = 0 Then
                    filePath = _defaultXmlPath
                Else
                    filePath = xmlPath
                End If
                'Create folder
                ' The parent folder is created first, because XmlTextWriter cannot create a file
                ' in a folder that does not exist.
                If Not IO.Directory.Exists(Path.GetDirectoryName(filePath)) Then
                    Directory.CreateDirectory(Path.GetDirectoryName(filePath))
                End If
            Catch ex As Exception
            End Try
            xtw = Nothing
            Try
                'Write xml setting to the file
                xtw = New XmlTextWriter(filePath, Nothing)
                xtw.WriteStartDocument()
                ' The file holds a single SettingList element inside MainForm_ConfigSetting, whose
                ' text is the Base64 content passed in.
                xtw.WriteStartElement("MainForm_ConfigSetting")
                xtw.WriteStartElement("SettingList")
                xtw.WriteString(content)
                xtw.WriteEndElement()
                xtw.WriteEndElement()
                xtw.WriteEndDocument()
                xtw.Close()
            Catch ex As Exception
                ShowErrorReporter(ex, Me.Name)
            Finally
                ' The writer is closed here as well, so the file handle is released even when a
                ' write fails, which is reported.
                If Not IsNothing(xtw) Then
                    xtw.Close()
                    xtw = Nothing
                End If
            End Try
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Copies the general fields out of settings into a section object for saving; if settings is
    ''' Nothing the copy stops at the exception, which is swallowed, and whatever was filled is
    ''' returned.
    ''' </summary>
    Private Function GetGeneralSettings() As Settings.GeneralSettings
        Dim generalSetting As Settings.GeneralSettings
        Try
            generalSetting.font = settings.font
            generalSetting.highlightWord = settings.highlightWord
            generalSetting.onCloseMinimize = settings.onCloseMinimize
            generalSetting.readNext = settings.readNext
            generalSetting.runWhenWindowsLaunch = settings.runWhenWindowsLaunch
            generalSetting.size = settings.size
        Catch ex As Exception
        End Try
        Return generalSetting
    End Function
    ''' <summary>
    ''' Works the same way for the voice section: an exception is swallowed and the partly filled
    ''' value is returned.
    ''' </summary>
    Private Function GetVoiceSettings() As Settings.VoiceSettings
        Dim voiceSetting As Settings.VoiceSettings
        Try
            voiceSetting.audioFormat = settings.audioFormat
            voiceSetting.defaultVoice = settings.defaultVoice
            voiceSetting.destDir = settings.destDir
            voiceSetting.mute = settings.mute
            voiceSetting.pitch = settings.pitch
            voiceSetting.speed = settings.speed
            voiceSetting.voice = settings.voice
            voiceSetting.volume = settings.volume
        Catch ex As Exception
        End Try
        Return voiceSetting
    End Function
    ''' <summary>
    ''' Wave output fields only; the MP3 fields are collected separately by GetMp3Settings.
    ''' </summary>
    Private Function GetWaveSettings() As Settings.WaveSettings
        Dim waveSetting As Settings.WaveSettings
        Try
            waveSetting.bitSize = settings.bitSize
            waveSetting.channel = settings.channel
            waveSetting.compressor = settings.compressor
            waveSetting.frequency = settings.frequency
        Catch ex As Exception
        End Try
        Return waveSetting
    End Function
    Private Function GetMp3Settings() As Settings.MP3Settings
        Dim mp3Setting As Settings.MP3Settings
        Try
            mp3Setting.bitRate = settings.bitRate
            mp3Setting.mp3Channel = settings.mp3Channel
            mp3Setting.mp3Frequency = settings.mp3Frequency
            mp3Setting.outputFormat = settings.outputFormat
            mp3Setting.quality = settings.quality
        Catch ex As Exception
        End Try
        Return mp3Setting
    End Function
    Private Function GetBackgroundMusicSettings() As Settings.BackgroundMusicSettings
        Dim backgroundMusicSetting As Settings.BackgroundMusicSettings
        Try
            backgroundMusicSetting.backgroundMusicVolume = settings.backgroundMusicVolume
            backgroundMusicSetting.backMusicPath = settings.backMusicPath
            backgroundMusicSetting.shouldBackMusic = settings.shouldBackMusic
        Catch ex As Exception
        End Try
        Return backgroundMusicSetting
    End Function
    ''' <summary>
    ''' Collects the miscellaneous fields, including fileList, which is the same list object held by
    ''' settings rather than a copy.
    ''' </summary>
    Private Function GetMiscellaneousSettings() As Settings.MiscellaneousSettings
        Dim miscellaneousSetting As New Settings.MiscellaneousSettings
        Try
            miscellaneousSetting.actionStopProcess = settings.actionStopProcess
            miscellaneousSetting.askShowReplaceDialog = settings.askShowReplaceDialog
            miscellaneousSetting.doNotAskStopProcess = settings.doNotAskStopProcess
            miscellaneousSetting.fileList = settings.fileList
            miscellaneousSetting.quickStart = settings.quickStart
            miscellaneousSetting.uiLanguage = settings.uiLanguage
            miscellaneousSetting.doNotAskForIvonaVoice = settings.doNotAskForIvonaVoice
        Catch ex As Exception
        End Try

        Return miscellaneousSetting
    End Function
    Private Function GetPronunciationTableList() As List(Of PronunciationSettings)
        ' Starts with an empty list so that a missing settings object yields an empty table
        ' instead of Nothing.
        Dim pronunciationTable As List(Of PronunciationSettings) = New List(Of PronunciationSettings)()
        Try
            ' Returns the list held by settings itself, so changes the caller makes also appear in
            ' settings; if that field is Nothing, Nothing is returned.
            pronunciationTable = settings.pronunciationTableList
        Catch ex As Exception
        End Try
        Return pronunciationTable
    End Function
    ''' <summary>
    ''' Collects all hot-key fields, the play key included, with the same swallowed-exception
    ''' behaviour as the other getters.
    ''' </summary>
    Private Function GetHotKeySettings() As Settings.HotKeySettings
        Dim hotkeySetting As Settings.HotKeySettings
        Try
            hotkeySetting.disableHotKeys = settings.disableHotKeys
            hotkeySetting.donotShowDlgHotKey = settings.donotShowDlgHotKey
            hotkeySetting.donotShowDlgHotModifier = settings.donotShowDlgHotModifier
            hotkeySetting.pauseHotKey = settings.pauseHotKey
            hotkeySetting.pauseHotModifier = settings.pauseHotModifier
            hotkeySetting.playHotKey = settings.playHotKey
            hotkeySetting.playHotModifier = settings.playHotModifier
            hotkeySetting.stopHotKey = settings.stopHotKey
            hotkeySetting.stopHotModifier = settings.stopHotModifier
        Catch ex As Exception
        End Try
        Return hotkeySetting
    End Function
    ''' <summary>
    ''' Reverses GetGeneralSettings: it decodes a Base64 string and copies the six general fields
    ''' back into settings.
    ''' </summary>
    Private Sub LoadGeneralSettings(ByVal base64Text As String)
        Dim defaultgeneralSetting As Settings.GeneralSettings
        Try
            Dim generalSetting As Settings.GeneralSettings
            Dim decoded As Object = DeserializeFromBase64(base64Text)
            ' When decoding yields Nothing, the values come from defaultgeneralSetting, which this
            ' method never assigns.
            If decoded Is Nothing Then
                generalSetting = defaultgeneralSetting
            Else
                ' A decoded object of another type makes CType throw; the empty handler then
                ' leaves settings exactly as it was.
                generalSetting = CType(decoded, Settings.GeneralSettings)
            End If
            settings.font = generalSetting.font
            settings.highlightWord = generalSetting.highlightWord
            settings.onCloseMinimize = generalSetting.onCloseMinimize
            settings.readNext = generalSetting.readNext
            settings.runWhenWindowsLaunch = generalSetting.runWhenWindowsLaunch
            settings.size = generalSetting.size
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
