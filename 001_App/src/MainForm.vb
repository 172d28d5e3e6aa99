Imports System.Threading
Imports App.Resources2
Imports ResourceStrings

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " General Variables"

    ''' <summary>
    ''' Path of the document in use; ReportFailedVoice passes it to SetFileStatus when recording a
    ''' voice's test result.
    ''' </summary>
    Private _currentFilePath As String
    ''' <summary>
    ''' Set to True by ReportFailedVoice just before it restarts reading with StartProcessing(-1).
    ''' </summary>
    Private _audioConvertMode As Boolean
    ''' <summary>
    ''' Text handed to CheckVoiceErrors once InitializeVoices has stepped through every installed
    ''' voice.
    ''' </summary>
    Private OriginalText As String
    ''' <summary>
    ''' Voices returned by CheckVoiceErrors that still need a test playback; RunVoiceTests walks
    ''' this list using PlaybackIndex.
    ''' </summary>
    Private _voicesToTest As List(Of String)
    ''' <summary>
    ''' Cursor into _voicesToTest. -1 means the currently selected voice has not been tested yet;
    ''' each test moves it forward by one, and RunVoiceTests sets it back to -1 once it passes the
    ''' end of the list.
    ''' </summary>
    Private PlaybackIndex As Integer
    ''' <summary>
    ''' Carries a voice name from StartFailedVoiceReport to InvokeReportFailedVoice, because the
    ''' worker thread is started without an argument.
    ''' </summary>
    Private CurrentHeading As String
    ''' <summary>
    ''' When True and SetFileStatus succeeds, ReportFailedVoice starts reading again instead of only
    ''' restoring the voice settings.
    ''' </summary>
    Private IsBatchConversion As Boolean
    ''' <summary>
    ''' Counter shared by the timer helpers; each of them sets it back to zero before starting or
    ''' stopping a timer.
    ''' </summary>
    Private _idleTicks As Integer
    ''' <summary>
    ''' Cleared at the start of every InitializeVoices call.
    ''' </summary>
    Private IsResumed As Boolean
    ''' <summary>
    ''' While True, each InitializeVoices call sets up one more installed voice. It is cleared when
    ''' the voice checks finish or when the corrupt-voice dialog has been handled.
    ''' </summary>
    Private _isInitializing As Boolean
    ''' <summary>
    ''' Set to True as soon as InitializeVoices runs.
    ''' </summary>
    Private _isLoaded As Boolean

    ''' <summary>
    ''' Cleared each time a voice setup or voice check path finishes without returning early.
    ''' </summary>
    Public stopped As Boolean
    ''' <summary>
    ''' Rebuilt from GetCurrentVoicePronunciationList every time InitializeVoices switches to
    ''' another voice.
    ''' </summary>
    Public pronunciationEditorList As ArrayList
    Public settings As Settings.Settings
    ''' <summary>
    ''' Set to False before every test playback in RunVoiceTests.
    ''' </summary>
    Public testStart As Boolean
    ''' <summary>
    ''' The voice being tested. It is the name added to errorVoiceList when its test playback
    ''' reports an error.
    ''' </summary>
    Public errorVoice As String
    ''' <summary>
    ''' Voices that have already failed. RunVoiceTests shows the corrupt dialog for these, or hands
    ''' them to StartFailedVoiceReport, instead of playing them again.
    ''' </summary>
    Public errorVoiceList As List(Of String)
    ''' <summary>
    ''' Full voice names, searched by substring so that a short name can be resolved to the first
    ''' full name that contains it.
    ''' </summary>
    Public voiceAvailableFullName As List(Of String)
    ''' <summary>
    ''' Culture name that SetLanguage applied to the current thread.
    ''' </summary>
    Public languageSelected As String

#End Region
#Region " mFormloadMain() "


#Region " Variables for frmMain_Load() "

    ''' <summary>
    ''' Set to ProcessInit.Test before each test playback, so the playback is marked as a test.
    ''' </summary>
    Public processInitiated As ProcessInit
    Private _speakRequested As Boolean
    ''' <summary>
    ''' Marks that SpeakPageText was re-entered through Invoke. That pass skips the resume prompt
    ''' and the feature check.
    ''' </summary>
    Private _speakFromThread As Boolean
    ''' <summary>
    ''' When True, ShowStatusBar shows the status bar but leaves the window border unchanged.
    ''' </summary>
    Private _isFullScreen As Boolean
    ''' <summary>
    ''' InitializeVoices compares this to one specific code to choose between the issues-link prompt
    ''' and the corrupt-voice dialog.
    ''' </summary>
    Private _lastErrorCode As Integer

#End Region

#End Region
#Region " General Subroutines "


    ''' <summary>
    ''' Sets both CurrentCulture and CurrentUICulture of the calling thread only. A non-empty lang
    ''' is matched against five looked-up names, and anything else gets a default culture. An empty
    ''' or Nothing lang is instead resolved from the prefix of the current culture's display name,
    ''' through MapLanguageCode.
    ''' </summary>
    Private Sub SetLanguage(ByVal lang As String)

        If Not String.IsNullOrEmpty(lang) Then

            Select Case lang
                Case StringLookup.GetString(21122)
                    lang = StringLookup.GetString(21842)
                Case StringLookup.GetString(21926)
                    lang = StringLookup.GetString(21884)
                Case StringLookup.GetString(21934)
                    lang = StringLookup.GetString(21870)
                Case StringLookup.GetString(21942)
                    lang = StringLookup.GetString(21856)
                Case StringLookup.GetString(21950)
                    lang = StringLookup.GetString(21912)
                Case Else
                    lang = StringLookup.GetString(21842)
            End Select

            ' Setting both cultures keeps number and date formatting in step with the language
            ' used for resource lookup.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(lang)
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(lang)

            languageSelected = lang

        Else

            ' From here on, lang holds the culture's display name, not a code, so each test below
            ' is a prefix match against a looked-up name.
            lang = System.Threading.Thread.CurrentThread.CurrentCulture.DisplayName

            ' The tests run in this order and the first matching prefix wins. If no prefix
            ' matches, the last Else uses the first prefix's mapping, which is the same culture
            ' the non-empty branch uses as its default.
            If lang.StartsWith(StringLookup.GetString(21958)) Then
                languageSelected = MapLanguageCode(StringLookup.GetString(21958))
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(languageSelected)
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(languageSelected)
            Else
                If lang.StartsWith(StringLookup.GetString(21976)) Then
                    languageSelected = MapLanguageCode(StringLookup.GetString(21976))
                    System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(languageSelected)
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(languageSelected)
                Else
                    If lang.StartsWith(StringLookup.GetString(21992)) Then
                        languageSelected = MapLanguageCode(StringLookup.GetString(21992))
                        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(languageSelected)
                        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(languageSelected)
                    Else
                        If lang.StartsWith(StringLookup.GetString(22008)) Then
                            languageSelected = MapLanguageCode(StringLookup.GetString(22008))
                            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(languageSelected)
                            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(languageSelected)
                        Else
                            If lang.StartsWith(StringLookup.GetString(22026)) Then
                                languageSelected = MapLanguageCode(StringLookup.GetString(22026))
                                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(languageSelected)
                                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(languageSelected)
                            Else
                                If lang.StartsWith(StringLookup.GetString(22050)) Then
                                    languageSelected = MapLanguageCode(StringLookup.GetString(22050))
                                    System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(languageSelected)
                                    System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(languageSelected)
                                Else
                                    languageSelected = MapLanguageCode(StringLookup.GetString(21958))
                                    System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(languageSelected)
                                    System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(languageSelected)
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Maps one of six looked-up names to a culture name. Any other input, including an empty
    ''' string, returns the same default culture as the first case. The Select compares with the
    ''' ordinary = operator, so matching is exact.
    ''' </summary>
    Private Function MapLanguageCode(ByVal lang As String) As String

        Select Case lang

            Case StringLookup.GetString(21958)
                lang = StringLookup.GetString(21842)
            Case StringLookup.GetString(21976)
                lang = StringLookup.GetString(21870)
            Case StringLookup.GetString(21992)
                lang = StringLookup.GetString(21856)
            Case StringLookup.GetString(22026)
                lang = StringLookup.GetString(21898)
            Case StringLookup.GetString(22008)
                lang = StringLookup.GetString(21884)
            Case StringLookup.GetString(22050)
                lang = StringLookup.GetString(21912)
            Case Else
                lang = StringLookup.GetString(21842)

        End Select

        Return (lang)
    End Function
    ''' <summary>
    ''' Sets the first column header to image 0 and ticks every item in the opened-file list. With
    ''' an empty list, only the header image changes.
    ''' </summary>
    Private Sub CheckAllOpenedFiles()

        lvwOpenedFileList.Columns.Item(0).ImageIndex = 0

        For i = 0 To lvwOpenedFileList.Items.Count - 1
            lvwOpenedFileList.Items.Item(i).Checked = True
        Next

    End Sub
    ''' <summary>
    ''' The window is restored first so the Yes/No question appears over a visible form. Answering
    ''' No leaves the conversion running; answering Yes calls StopConversion(False).
    ''' </summary>
    Private Sub ConfirmAndReset()

        Call RestoreMinimizedWindow()

        If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub

        Call StopConversion(False)

    End Sub
    ''' <summary>
    ''' Switches from the status-bar countdown to PlaybackTimer, starting the count again from zero.
    ''' </summary>
    Private Sub StartIdleTimer()

        _idleTicks = 0

        ProgressTimer.Stop() 'Pause timer
        PlaybackTimer.Start()

    End Sub
    ''' <summary>
    ''' Hides the status bar and removes the window border; ShowStatusBar undoes both.
    ''' </summary>
    Private Sub HideStatusBar()

        statsbarMain.Visible = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

    End Sub
    ''' <summary>
    ''' Shows the status bar again and restarts ProgressTimer with the counter at zero, so the
    ''' countdown starts over each time this is called.
    ''' </summary>
    Private Sub ShowStatusBar()

        ProgressTimer.Stop()
        _idleTicks = 0

        If statsbarMain.Visible = False Then

            statsbarMain.Visible = True

        End If

        ' The sizable border comes back only outside full screen. In full screen, the
        ' window keeps whatever border it has.
        If Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.Sizable Then

            If _isFullScreen = False Then

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

            End If

        End If

        ' Restarted last, after the counter reset and the visibility changes, so the next tick
        ' counts from zero.
        ProgressTimer.Start()

    End Sub


    Private Sub StopIdleTimer()

        _idleTicks = 0
        ProgressTimer.Stop()

    End Sub
    ''' <summary>
    ''' True attaches the hover handlers and False detaches them. VB attaches a handler again on
    ''' each AddHandler call, so calls with True and False must alternate. RemoveHandler for a
    ''' handler that is not attached does nothing.
    ''' </summary>
    Private Sub SetStatusBarHoverEvents(ByVal value As Boolean)

        If value = True Then

            AddHandler txControlEditor.MouseMove, AddressOf OnEditorMouseMove
            AddHandler statsbarMain.MouseEnter, AddressOf OnStatusBarMouseEnter
            AddHandler statsbarMain.MouseLeave, AddressOf OnStatusBarMouseLeave
            AddHandler lblPageNo.MouseEnter, AddressOf OnPageNoMouseEnter
            AddHandler lblPageNo.MouseLeave, AddressOf OnPageNoMouseLeave
            AddHandler pbarProgress.MouseLeave, AddressOf OnProgressBarMouseLeave
            AddHandler pbarProgress.MouseEnter, AddressOf OnProgressBarMouseEnter
            AddHandler ToolStripStatusProcess.MouseEnter, AddressOf OnStatusProcessMouseEnter
            AddHandler ToolStripStatusProcess.MouseLeave, AddressOf OnStatusProcessMouseLeave


        Else

            RemoveHandler txControlEditor.MouseMove, AddressOf OnEditorMouseMove
            RemoveHandler statsbarMain.MouseEnter, AddressOf OnStatusBarMouseEnter
            RemoveHandler statsbarMain.MouseLeave, AddressOf OnStatusBarMouseLeave
            RemoveHandler lblPageNo.MouseEnter, AddressOf OnPageNoMouseEnter
            RemoveHandler lblPageNo.MouseLeave, AddressOf OnPageNoMouseLeave
            RemoveHandler pbarProgress.MouseLeave, AddressOf OnProgressBarMouseLeave
            RemoveHandler pbarProgress.MouseEnter, AddressOf OnProgressBarMouseEnter
            RemoveHandler ToolStripStatusProcess.MouseEnter, AddressOf OnStatusProcessMouseEnter
            RemoveHandler ToolStripStatusProcess.MouseLeave, AddressOf OnStatusProcessMouseLeave


        End If

    End Sub

#End Region

    ''' <summary>
    ''' Runs in stages across calls. Each call made while _isInitializing is True, and before every
    ''' installed voice has been visited, sets up one voice and returns. The first call after the
    ''' last voice checks OriginalText for voice errors. Any exception ends the call silently and
    ''' leaves the flags as they were.
    ''' </summary>
    Private Sub InitializeVoices()
        Try
            Dim engine As Chant.SpeechKit.NChantTTSEngine

            _isLoaded = True
            IsResumed = False

            ' A Static local keeps its value between calls for this form, so the step counter
            ' advances one voice per call and is never reset here.
            Static _initStep As Integer = 0

            ' Example: with 3 installed voices, the count minus 1 is 2, so calls with steps 0, 1
            ' and 2 each set up a voice. The call with step 3 falls through to the error check.
            If _isInitializing AndAlso _initStep <= GetSpeechEngine().GetResourceCount(Chant.Shared.ChantSpeechResource.TTS_VOICE, 0) - 1 Then
                engine = GetSpeechEngine().GetChantTTSEngine(_initStep)

                'Set Voice Properties
                GetSpeechEngine().SetStringProperty(Chant.Shared.ChantStringProperty.Voice, engine.Engine)
                settings.voice = engine.Engine
                pronunciationEditorList = GetCurrentVoicePronunciationList()

                'Define current Pitch of selected voice
                Dim DefaultSettings(3 - 1) As Integer
                DefaultSettings(0) = GetSpeechEngine().GetNumberProperty(Chant.Shared.ChantNumberProperty.Pitch)
                DefaultSettings(1) = GetSpeechEngine().GetNumberProperty(Chant.Shared.ChantNumberProperty.Speed)
                DefaultSettings(2) = GetSpeechEngine().GetNumberProperty(Chant.Shared.ChantNumberProperty.EngineInUse)

                settings.pitch = DefaultSettings(0)
                settings.speed = DefaultSettings(1)
                ' Volume is always set to 75, whatever the voice reports; pitch and speed come
                ' from the engine.
                settings.volume = 75

                ' Invoke waits until LoadVoiceSettings has finished on the UI thread, so the
                ' counter only advances after the settings are loaded.
                Invoke(New MethodInvoker(AddressOf LoadVoiceSettings))

                _initStep += 1

                ' These two run in this order and each waits for the UI thread: first the voice is
                ' changed, then the next voice test is started.
                Me.Invoke(New ChangeVoiceDelegate(AddressOf ChangeSettingVoice))

                Me.Invoke(New ExitHandler(AddressOf RunVoiceTests))

                Exit Sub
            End If

            Dim errorCollection As New List(Of String)
            ' A result of Nothing means there is nothing to test. Any list, even an empty one,
            ' starts the test run.
            errorCollection = CheckVoiceErrors(OriginalText)

            If Not IsNothing(errorCollection) Then
                _voicesToTest = errorCollection
                ' BeginInvoke queues RunVoiceTestsOnUi and returns at once. This path exits
                ' without clearing _isInitializing or stopped.
                Me.BeginInvoke(New EditorRefresher(AddressOf RunVoiceTestsOnUi))
                Exit Sub
            End If

            ' Only this pairing of a voice-name prefix and the last error code leads to the
            ' issues-link prompt. Every other case shows the corrupt-voice dialog.
            If settings.voice.StartsWith(StringLookup.GetString(22068)) AndAlso _lastErrorCode = -2147467260 Then

                If ConfirmVoiceChange(settings.voice) = Windows.Forms.DialogResult.Yes Then
                    OpenLink(Strings2.IssuesLink())
                End If

            Else

                Dim VoiceCorruptDialog As New VoiceCorruptDlg(Strings2.Message184() + StringLookup.GetString(8304) + settings.voice + StringLookup.GetString(8312) + Strings2.Message192(), "")
                If VoiceCorruptDialog.ShowDialog() = DialogResult.OK Then

                    ' The voice settings are reapplied on a background STA thread, so it does not
                    ' keep the process alive on exit.
                    Dim VoiceSettingThread As Thread = New Thread(AddressOf SetTheVoiceSettings)
                    VoiceSettingThread.SetApartmentState(ApartmentState.STA)
                    VoiceSettingThread.Name = StringLookup.GetString(22082)
                    VoiceSettingThread.IsBackground = True
                    VoiceSettingThread.Start()

                End If
            End If

            ' Reached on both dialog paths, whether or not the user answered OK or Yes.
            _isInitializing = False
            stopped = False

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Builds the message by inserting the voice name into the issue caption, then combining it
    ''' with a second message in a looked-up format. Callers open the issues link only when the
    ''' answer is Yes.
    ''' </summary>
    Private Function ConfirmVoiceChange(ByVal s As String) As DialogResult
        Dim strDevOstext As String
        strDevOstext = String.Format(Strings2.VoiceIssueCaption(), s)
        Dim strText As String = String.Format(StringLookup.GetString(22114), strDevOstext, Strings2.Message195())
        Dim strCaption1 As String = Strings2.Message191()
        Dim choice As DialogResult
        choice = MessageBox.Show(strText, strCaption1, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        Return choice
    End Function
    ''' <summary>
    ''' The same dialog-and-thread step InitializeVoices uses, called by RunVoiceTests for a voice
    ''' already in errorVoiceList. Both flags are cleared however the dialog is closed.
    ''' </summary>
    Private Sub ShowVoiceCorruptDialog(ByVal voiceName As String)

        Dim VoiceCorruptDialog As New VoiceCorruptDlg(Strings2.Message184() + StringLookup.GetString(8304) + voiceName + StringLookup.GetString(8312) + Strings2.Message192(), "")
        If VoiceCorruptDialog.ShowDialog() = DialogResult.OK Then

            Dim VoiceSettingThread As Thread = New Thread(AddressOf SetTheVoiceSettings)
            VoiceSettingThread.SetApartmentState(ApartmentState.STA)
            VoiceSettingThread.Name = StringLookup.GetString(22134)
            VoiceSettingThread.IsBackground = True
            VoiceSettingThread.Start()

        End If
        _isInitializing = False
        stopped = False
    End Sub
    ''' <summary>
    ''' Runs on the UI thread through InvokeReportFailedVoice. It first tries to select the text
    ''' built from the voice name in the editor, then records the result with SetFileStatus. If
    ''' recording fails, the user is asked whether to open the issues link. Any exception ends the
    ''' call silently.
    ''' </summary>
    Private Sub ReportFailedVoice(ByVal voiceName As String)
        Try
            ' The selection is attempted only when the engine's number property 12 reads 7.
            If GetSpeechEngine().GetNumberProperty(Chant.Shared.ChantNumberProperty.EngineInUse) = 7 Then
                Try
                    Dim position As Integer = txControlEditor.Find(StringLookup.GetString(20658) + voiceName + StringLookup.GetString(13444), 0, TXTextControl.FindOptions.MatchCase Or TXTextControl.FindOptions.WholeWord)
                    ' The length comes from the same concatenation used in the search, so the
                    ' selection covers exactly the text that was searched for. Any exception from
                    ' Find or Select is swallowed, so the status step below still runs.
                    txControlEditor.Select(position, (StringLookup.GetString(20658) + voiceName + StringLookup.GetString(13444)).Length)
                Catch ex As Exception
                End Try
            End If

            If Not SetFileStatus(_currentFilePath, StringLookup.GetString(22180) + voiceName + StringLookup.GetString(22222)) Then
                If ConfirmVoiceChange(FindFullVoiceName(voiceName)) = Windows.Forms.DialogResult.Yes Then
                    OpenLink(Strings2.IssuesLink())
                End If
            ElseIf IsBatchConversion Then
                ' A sentence start is in progress, so the settings are restored and reading
                ' restarts at once. Returning here skips the second restore below.
                Me.Invoke(New ApplyVoiceSettingsDelegate(AddressOf ApplyVoiceSettings))
                _isInitializing = False
                stopped = False
                _audioConvertMode = True
                StartProcessing(-1)
                Exit Sub
            End If

            Me.Invoke(New ApplyVoiceSettingsDelegate(AddressOf ApplyVoiceSettings))
            _isInitializing = False
            stopped = False

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the first full name that contains voiceName, or voiceName unchanged if none does.
    ''' Contains is case-sensitive. Example: "Kate" with the list {"Voice Kate 16kHz"} returns
    ''' "Voice Kate 16kHz", and "Kat" would return the same entry.
    ''' </summary>
    Private Function FindFullVoiceName(ByVal voiceName As String) As String

        For i As Integer = 0 To voiceAvailableFullName.Count - 1
            Dim fullName As String = voiceAvailableFullName(i)
            If fullName.Contains(voiceName) Then
                voiceName = fullName
                Exit For
            End If
        Next

        Return voiceName
    End Function
    ''' <summary>
    ''' Runs on the worker thread that StartFailedVoiceReport starts. Invoke makes that thread wait
    ''' until ReportFailedVoice has finished on the UI thread.
    ''' </summary>
    Private Sub InvokeReportFailedVoice()

        Me.Invoke(New DialogInvokeDelegate(AddressOf ReportFailedVoice), CurrentHeading)

    End Sub
    Private Sub StartFailedVoiceReport(ByVal voiceName As String)

        ' Must be set before Start, because the thread reads it in InvokeReportFailedVoice.
        CurrentHeading = voiceName

        Dim VoiceTestThread As Thread = New Thread(AddressOf InvokeReportFailedVoice)
        VoiceTestThread.SetApartmentState(ApartmentState.STA)
        VoiceTestThread.Name = StringLookup.GetString(22250)
        VoiceTestThread.IsBackground = True
        VoiceTestThread.Start()

    End Sub
    ''' <summary>
    ''' Reselects the saved voice and reapplies its volume and speed. Any engine error is swallowed,
    ''' so callers such as the Finally block below cannot fail here.
    ''' </summary>
    Private Sub ApplyVoiceSettings()
        Try
            'Set everything back to normal
            GetSpeechEngine().SetStringProperty(Chant.Shared.ChantStringProperty.Voice, settings.voice)
            GetSpeechEngine().SetNumberProperty(Chant.Shared.ChantNumberProperty.Volume, settings.volume)
            GetSpeechEngine().SetNumberProperty(Chant.Shared.ChantNumberProperty.Speed, settings.speed)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A step-by-step test run driven by PlaybackIndex, one test per call. Example with two voices
    ''' to test: call 1 moves -1 to 0 and tests the current voice; call 2 tests item 0 and moves to
    ''' 1; call 3 tests item 1 and moves to 2; call 4 sees 2 &gt; 1 and resets to -1. Finally runs
    ''' even on Exit Sub, so the saved settings are always reapplied.
    ''' </summary>
    Private Sub RunVoiceTests()
        Try

            Dim testText As String
            Dim selectedVoiceTestText As String
            Dim errorMessage As String

            If Not IsNothing(_voicesToTest) Then

                If PlaybackIndex = -1 Then

                    If errorVoiceList.Contains(settings.voice) Then

                        ShowVoiceCorruptDialog(settings.voice)
                        Exit Sub

                    Else

                        'Set Voice Properties
                        testStart = False
                        processInitiated = ProcessInit.Test
                        GetSpeechEngine().SetStringProperty(Chant.Shared.ChantStringProperty.Voice, settings.voice)
                        errorVoice = settings.voice
                        PlaybackIndex += 1

                        'Assumed quick test for dynamic link lib file semi corrupt

                        selectedVoiceTestText = StringLookup.GetString(22300)

                        ' The engine's last error message is read right after playback starts. Any
                        ' non-empty message marks the voice as failed.
                        GetSpeechEngine().StartPlayback(selectedVoiceTestText)
                        errorMessage = GetSpeechEngine().GetLastErrorMessage
                        If Not errorMessage.Equals("") Then


                            errorVoiceList.Add(settings.voice)
                            ShowVoiceCorruptDialog(settings.voice)

                            Exit Sub

                        End If
                        Exit Sub
                    End If

                End If

                ' A previously failed voice that is still in the test list goes to
                ' StartFailedVoiceReport before any new test. Only the first such voice is handled
                ' per call.
                If Not IsNothing(errorVoiceList) Then
                    For failedIndex As Integer = 0 To errorVoiceList.Count - 1

                        If _voicesToTest.Contains(errorVoiceList(failedIndex)) Then
                            StartFailedVoiceReport(errorVoiceList(failedIndex))
                            Exit Sub
                        End If
                    Next
                End If

                Select Case PlaybackIndex
                    Case Is > _voicesToTest.Count - 1

                        PlaybackIndex = -1
                        Exit Sub

                    Case Else


                        Dim fullVoiceName As String
                        Dim testedVoice As String
                        Dim playbackError As String
                        testStart = False
                        processInitiated = ProcessInit.Test
                        fullVoiceName = ""
                        testedVoice = _voicesToTest(PlaybackIndex)
                        ' A short name is resolved to the first full name that contains it. If no
                        ' full name matches, the short name is passed to the engine as it is.
                        For i As Integer = 0 To voiceAvailableFullName.Count - 1
                            If voiceAvailableFullName(i).Contains(_voicesToTest(PlaybackIndex)) Then
                                fullVoiceName = voiceAvailableFullName(i)
                                Exit For
                            End If
                        Next
                        If fullVoiceName = "" Then
                            GetSpeechEngine().SetStringProperty(Chant.Shared.ChantStringProperty.Voice, _voicesToTest(PlaybackIndex))
                            errorVoice = testedVoice
                        Else
                            GetSpeechEngine().SetStringProperty(Chant.Shared.ChantStringProperty.Voice, fullVoiceName)
                            errorVoice = testedVoice
                        End If
                        ' The index moves forward before playback, so a failing voice is not
                        ' tested again on the next call.
                        PlaybackIndex += 1


                        'Assumed quick test for dynamic link lib file semi corrupt

                        testText = StringLookup.GetString(22300)

                        GetSpeechEngine().StartPlayback(testText)
                        playbackError = GetSpeechEngine().GetLastErrorMessage
                        ' A failure is recorded in errorVoiceList, handed to the
                        ' selection-and-status thread, and the saved settings are restored before
                        ' returning.
                        If Not playbackError.Equals("") Then
                            errorVoiceList.Add(errorVoice)
                            StartFailedVoiceReport(errorVoice)
                            ApplyVoiceSettings()
                            Exit Sub

                        End If

                End Select
            End If

        Catch ex As Exception

        Finally
            Call ApplyVoiceSettings()
        End Try

    End Sub
    ''' <summary>
    ''' Reached through BeginInvoke, so it already runs on the UI thread and the Invoke runs
    ''' RunVoiceTests directly. Any exception is ignored.
    ''' </summary>
    Private Sub RunVoiceTestsOnUi()

        Try
            Me.Invoke(New EditorRefresher(AddressOf RunVoiceTests))
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

#Region "Stop Speaking procedure & Start Speaking procdeure with Resume Functionality"


    ''' <summary>
    ''' Any call from another thread is sent to the UI thread, with _speakFromThread set first.
    ''' Reading needs text in the editor and at least one voice. Only a direct UI-thread call shows
    ''' the resume prompt and the feature check; ConvertText runs unless StopSpeakHotKey returns
    ''' True.
    ''' </summary>
    Private Sub SpeakPageText()
        If InvokeRequired Then


            _speakFromThread = True

            Invoke(New RefreshSpeakDelegate(AddressOf SpeakPageText))
            Exit Sub
        End If

        ' The flag is copied and cleared at once, so only this pass skips the prompts and the next
        ' direct call prompts again.
        Dim x As Boolean = _speakFromThread
        _speakFromThread = False
        If IsTextValid(txControlEditor.Text, StringLookup.GetString(22308)) Then
            If cboSpeakingVoice.Items.Count = 0 Then
                Call ShowNoVoicesWarning()
                Exit Sub
            Else
                If x = False Then
                    _speakRequested = True

                    Dim btnResponse As Integer = BtnResume()
                    ' A resume answer of 2 cancels reading.
                    If btnResponse = 2 Then Exit Sub
                    ' The flag is read after BtnResume returns, so its value at that point decides
                    ' whether CanUseFeature is checked.
                    If _speakRequested Then

                        If CanUseFeature() = False Then
                            Exit Sub
                        End If

                    End If
                End If
                If StopSpeakHotKey(StringLookup.GetString(22332)) = False Then
                    ConvertText()
                End If
            End If
        End If
    End Sub


#End Region

End Class
