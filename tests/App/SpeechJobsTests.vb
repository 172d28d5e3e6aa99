Imports System.Reflection
Imports System.Threading
Imports Chant.Shared

''' <summary>
''' The speech jobs (Speak menu, toolbar and context menus, pause, stop, the voice controls and the
''' pronunciation editor) run through the handlers MainForm joins to its controls, speaking through
''' the engine stand-in. The form is not shown; its voices are listed as its start-up lists them.
''' What reached the engine is read from the text the form hands it (_speakText) and from the
''' engine's properties. The copy is unregistered, so each command first shows the purchase
''' reminder, which a watcher answers.
''' </summary>
Public Class SpeechJobsTests
    Implements IDisposable

    Private Const Words As String = "One two three four five six."

    ''' <summary>
    ''' A shown form (its dialogs find it among the open forms) without its start-up handlers,
    ''' which would read the test runner's command line, with its voices listed.
    ''' </summary>
    Private _form As MainForm

    Private Function NewForm(ByVal text As String) As MainForm
        _form = ShownForm(text)
        Return _form
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If _form IsNot Nothing Then _form.Dispose()
    End Sub

    Private Shared Function Engine(ByVal form As MainForm) As Chant.SpeechKit.NChantTTS
        Return CType(CallOn(form, "GetSpeechEngine"), Chant.SpeechKit.NChantTTS)
    End Function

    Private Shared Function Spoken(ByVal form As MainForm) As String
        Return CStr(Member(form, "_speakText"))
    End Function

    Private Shared Sub Click(ByVal form As MainForm, ByVal item As String)
        Dim control As Object = Member(form, item)
        If TypeOf control Is ToolStripSplitButton Then CType(control, ToolStripSplitButton).PerformButtonClick() Else CType(control, ToolStripItem).PerformClick()
    End Sub

    ''' <summary>
    ''' Runs the job while a watcher answers each window it opens: the purchase reminder with
    ''' reminder (Retry is Remind Me Later), any other window with answer.
    ''' </summary>
    Private Shared Sub WithAnswers(ByVal job As Action, ByVal reminder As DialogResult, Optional ByVal answer As Action(Of Form) = Nothing)
        FormAccess.WithAnswers(job, Sub(window)
                                        If window.Text = "Purchase Reminder" Then
                                            window.DialogResult = reminder
                                        ElseIf answer IsNot Nothing Then
                                            answer(window)
                                        Else
                                            window.DialogResult = DialogResult.Yes
                                        End If
                                    End Sub)
    End Sub

    ''' <summary>
    ''' Runs the job with the settings folder (ApplicationData) in a new, empty folder; the forms it
    ''' makes keep their paths in it.
    ''' </summary>
    Private Shared Sub InNewSettingsFolder(ByVal job As Action)
        Dim config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName()))
        Try
            job()
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config)
        End Try
    End Sub

    Private Shared Function IsSpeaking(ByVal form As MainForm) As Boolean
        Return CBool(Member(form, "start"))
    End Function

    ''' <summary>
    ''' Speak > Speak Current File hands the whole document to the engine; the word highlight moves
    ''' through it and, at the end, the toolbar is back to idle (Speak shown, Stop disabled).
    ''' </summary>
    <Fact>
    Public Sub SpeakCurrentFileSpeaksTheDocumentAndReturnsToIdle()
        Dim form As MainForm = NewForm(Words)
        WithAnswers(Sub() Click(form, "mnuSpeakCurrentFile"), DialogResult.Retry)
        Assert.Equal(Words, Spoken(form))
        Assert.True(PumpUntil(Function() Editor(form).Selection.Start > 0 AndAlso Editor(form).Selection.Length > 0))
        Assert.True(PumpUntil(Function() Not IsSpeaking(form)))
        Assert.True(CType(Member(form, "tstrpbSpeakOption"), ToolStripItem).Available)
        Assert.False(CType(Member(form, "tstrpbStop"), ToolStripItem).Enabled)
    End Sub

    ''' <summary>
    ''' The toolbar's Speak split button speaks the document too (its own route, BeginSpeaking).
    ''' </summary>
    <Fact>
    Public Sub ToolbarSpeakButtonSpeaksTheDocument()
        Dim form As MainForm = NewForm(Words)
        WithAnswers(Sub() Click(form, "tstrpbSpeakOption"), DialogResult.Retry)
        Assert.True(PumpUntil(Function() IsSpeaking(form)))
        Assert.Equal(Words, Spoken(form))
        CallOn(form, "StopConversion", False)
    End Sub

    ''' <summary>
    ''' Speak From Cursor speaks from the cursor to the end of the document.
    ''' </summary>
    <Fact>
    Public Sub SpeakFromCursorSpeaksTheRestOfTheDocument()
        Dim form As MainForm = NewForm(Words)
        Editor(form).Select(8, 0)
        WithAnswers(Sub() Click(form, "mnuSpeakFromCursor"), DialogResult.Retry)
        Assert.Equal("three four five six.", Spoken(form))
        CallOn(form, "StopConversion", False)
    End Sub

    ''' <summary>
    ''' Speak Selected Text speaks the selection alone.
    ''' </summary>
    <Fact>
    Public Sub SpeakSelectedTextSpeaksTheSelection()
        Dim form As MainForm = NewForm(Words)
        Editor(form).Select(4, 9)
        WithAnswers(Sub() CallOn(form, "SpeakSelectedTextClick", Nothing, EventArgs.Empty), DialogResult.Retry)
        Assert.Equal("two three", Spoken(form))
        CallOn(form, "StopConversion", False)
    End Sub

    ''' <summary>
    ''' The purchase reminder comes before a speak command: closing it speaks nothing.
    ''' </summary>
    <Fact>
    Public Sub ClosedPurchaseReminderSpeaksNothing()
        Dim form As MainForm = NewForm(Words)
        WithAnswers(Sub() Click(form, "mnuSpeakCurrentFile"), DialogResult.Cancel)
        Assert.False(IsSpeaking(form))
        Assert.Null(Spoken(form))
    End Sub

    ''' <summary>
    ''' An unregistered copy speaks the first 200 words of a longer document.
    ''' </summary>
    <Fact>
    Public Sub UnregisteredCopySpeaksTheFirst200Words()
        Dim form As MainForm = NewForm(String.Join(" ", Enumerable.Repeat("word", 300)))
        WithAnswers(Sub() Click(form, "mnuSpeakCurrentFile"), DialogResult.Retry)
        Assert.Equal(200, Spoken(form).Split(New Char() {" "c, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries).Length)
        CallOn(form, "StopConversion", False)
    End Sub

    ''' <summary>
    ''' Pause holds the reading (the highlight stays put); Pause again resumes it.
    ''' </summary>
    <Fact>
    Public Sub PauseHoldsTheReadingAndResumes()
        Dim form As MainForm = NewForm(Words)
        WithAnswers(Sub() Click(form, "mnuSpeakCurrentFile"), DialogResult.Retry)
        Assert.True(PumpUntil(Function() Member(form, "_lastSpeakEvent") IsNot Nothing))
        CallOn(form, "PauseMenuClick", Nothing, EventArgs.Empty)
        Assert.Equal(1, CInt(Member(form, "pause")))
        Thread.Sleep(100)
        Application.DoEvents()
        Dim held As Integer = Editor(form).Selection.Start
        Thread.Sleep(800)
        Application.DoEvents()
        Assert.Equal(held, Editor(form).Selection.Start)
        CallOn(form, "PauseMenuClick", Nothing, EventArgs.Empty)
        Assert.Equal(0, CInt(Member(form, "pause")))
        Assert.True(PumpUntil(Function() Editor(form).Selection.Start > held))
        CallOn(form, "StopConversion", False)
    End Sub

    ''' <summary>
    ''' Stop ends the reading and puts the controls back to idle.
    ''' </summary>
    <Fact>
    Public Sub StopEndsTheReading()
        Dim form As MainForm = NewForm(Words)
        WithAnswers(Sub() Click(form, "mnuSpeakCurrentFile"), DialogResult.Retry)
        Click(form, "mnuStop")
        Assert.True(PumpUntil(Function() Not IsSpeaking(form)))
        Assert.True(CBool(Member(form, "_isLoaded")))
        Assert.False(CType(Member(form, "tstrpbStop"), ToolStripItem).Enabled)
    End Sub

    ''' <summary>
    ''' Voice on the toolbar while reading: confirming the stop stops the reading, and the Voice
    ''' dialog opens once it has stopped; the voice chosen there becomes the engine's voice.
    ''' </summary>
    <Fact>
    Public Sub VoiceDialogOpensAfterAConfirmedStop()
        Dim form As MainForm = NewForm(Words)
        WithAnswers(Sub() Click(form, "mnuSpeakCurrentFile"), DialogResult.Retry)
        Assert.True(PumpUntil(Function() IsSpeaking(form)))
        Dim chosen As String = Nothing
        WithAnswers(Sub()
                        Click(form, "tstrpbVoice")
                        PumpUntil(Function() chosen IsNot Nothing AndAlso Not Application.OpenForms.OfType(Of VoiceDialog)().Any())
                    End Sub, DialogResult.Retry,
                    Sub(window)
                        If TypeOf window Is VoiceDialog Then
                            Dim voices As ComboBox = CType(window.Controls.Find("cbxVoice", True)(0), ComboBox)
                            voices.SelectedIndex = 1
                            chosen = voices.Text
                            CType(window.Controls.Find("btnOK", True)(0), Button).PerformClick()
                        Else
                            window.DialogResult = DialogResult.Yes
                        End If
                    End Sub)
        Assert.False(IsSpeaking(form))
        Assert.Equal(chosen, Engine(form).GetStringProperty(ChantStringProperty.Voice))
    End Sub

    ''' <summary>
    ''' Choosing a voice in the voice box makes it the engine's voice and the saved one.
    ''' </summary>
    <Fact>
    Public Sub VoiceBoxSetsTheEngineVoice()
        Dim form As MainForm = NewForm(Words)
        Dim voices As ComboBox = CType(Member(form, "cboSpeakingVoice"), ComboBox)
        voices.SelectedIndex = 2
        Assert.Equal(voices.Text, Engine(form).GetStringProperty(ChantStringProperty.Voice))
        Assert.Equal(voices.Text, CStr(CType(Member(form, "settings"), Object).voice))
    End Sub

    ''' <summary>
    ''' Moving a slider (volume, speed, pitch) keeps its value in the settings; releasing it sets
    ''' the engine's property (the stand-in takes pitch as a property, not as markup).
    ''' </summary>
    <Fact>
    Public Sub SlidersReachTheEngine()
        Dim form As MainForm = NewForm(Words)
        For Each slider As Object() In {New Object() {"Volume", 30, ChantNumberProperty.Volume}, New Object() {"Speed", 4, ChantNumberProperty.Speed}, New Object() {"Pitch", 100, ChantNumberProperty.Pitch}}
            Dim bar As TrackBar = CType(Member(form, "TrackBar" & CStr(slider(0))), TrackBar)
            bar.Value = CInt(slider(1))
            CallOn(form, "OnTrackBar" & CStr(slider(0)) & "Scroll", bar, EventArgs.Empty)
            CallOn(form, "OnTrackBarMouseUp", bar, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal(CInt(slider(1)), Engine(form).GetNumberProperty(CType(slider(2), ChantNumberProperty)))
        Next
    End Sub

    ''' <summary>
    ''' Speed and volume kept in the settings file reach the engine at start, before a slider is
    ''' touched: the first Speak reads with them.
    ''' </summary>
    <Fact>
    Public Sub SavedSpeedAndVolumeReachTheEngineAtStart()
        InNewSettingsFolder(Sub()
                                Using saved As New MainForm()
                                    CType(Member(saved, "settings"), Object).speed = 5
                                    CType(Member(saved, "settings"), Object).volume = 30
                                    CallOn(saved, "WriteSettingsToXmlFile")
                                End Using
                                NewForm(Words)
                            End Sub)
        WithAnswers(Sub() Click(_form, "mnuSpeakCurrentFile"), DialogResult.Retry)
        Assert.Equal(Words, Spoken(_form))
        Assert.Equal(5, Engine(_form).GetNumberProperty(ChantNumberProperty.Speed))
        Assert.Equal(30, Engine(_form).GetNumberProperty(ChantNumberProperty.Volume))
        CallOn(_form, "StopConversion", False)
    End Sub

    ''' <summary>
    ''' A voice whose playback fails is reported by the corrupt-voice dialog; its OK opens the Voice
    ''' dialog to choose another.
    ''' </summary>
    <Fact>
    Public Sub FailingVoiceIsReportedAndAnotherOffered()
        Dim form As MainForm = NewForm(Words)
        CType(Member(form, "settings"), Object).voice = "no such voice"
        Engine(form).SetStringProperty(ChantStringProperty.Voice, "no such voice")
        Dim opened As New List(Of Form)
        WithAnswers(Sub()
                        Click(form, "mnuSpeakCurrentFile")
                        PumpUntil(Function() opened.OfType(Of VoiceDialog)().Any())
                    End Sub, DialogResult.Retry,
                    Sub(window)
                        opened.Add(window)
                        window.DialogResult = If(TypeOf window Is VoiceCorruptDlg, DialogResult.OK, DialogResult.Cancel)
                    End Sub)
        Assert.IsType(Of VoiceCorruptDlg)(opened(0))
        Assert.IsType(Of VoiceDialog)(opened(1))
    End Sub

    ''' <summary>
    ''' The voice check at start finds the downloadable voices not installed, and the download
    ''' dialog offers them.
    ''' </summary>
    <Fact>
    Public Sub MissingVoicesAreOfferedAtStart()
        Dim form As MainForm = NewForm("")
        GetType(MainForm).GetField("_hasMissingVoices", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, CallOn(form, "AddNotPresentVoiceOfIvonaToList"))
        Dim offered As Integer = 0
        WithAnswers(Sub() CallOn(form, "OnMainFormShown", form, EventArgs.Empty), DialogResult.Retry,
                    Sub(window)
                        offered = CType(window.Controls.Find("clbVoices", True)(0), CheckedListBox).Items.Count
                        window.DialogResult = DialogResult.Cancel
                    End Sub)
        Assert.NotEqual(0, offered)
        Assert.Equal(CType(Member(form, "_missingVoiceNames"), List(Of String)).Count, offered)
    End Sub

    ''' <summary>
    ''' With no settings file yet (a first run, also one with a file on the command line), the new
    ''' window lists the engine's voices.
    ''' </summary>
    <Fact>
    Public Sub FirstRunListsTheVoices()
        InNewSettingsFolder(Sub() _form = New MainForm())
        Assert.NotEqual(0, CType(Member(_form, "cboSpeakingVoice"), ComboBox).Items.Count)
    End Sub

    ''' <summary>
    ''' The text's tags are checked before it is read: a voice tag naming an installed voice, and a
    ''' lone bracket with a letter at the end, pass; a pair left open, also one opened at the very
    ''' end, stops the reading (with its warning, which the watcher answers). A voice marker cut
    ''' short before the selection speaks it.
    ''' </summary>
    <Fact>
    Public Sub TagsAreCheckedBeforeReading()
        Dim form As MainForm = NewForm("")
        Dim voice As String = CType(Member(form, "voicesAvailable"), List(Of String))(0)
        Dim blocked As Func(Of String, Boolean) = Function(text)
                                                      Editor(form).Text = text
                                                      WithAnswers(Sub() Click(form, "mnuSpeakCurrentFile"), DialogResult.Retry)
                                                      CallOn(form, "StopConversion", False)
                                                      Return CBool(Member(form, "HasSyntaxError"))
                                                  End Function
        Assert.False(blocked("[voice " & voice & "]One two"))
        Assert.False(blocked("One two [t"))
        Assert.True(blocked("One [a]two"))
        Assert.True(blocked("One two [a]"))
        Editor(form).Text = ResourceStrings.StringLookup.GetString(20658) & ResourceStrings.StringLookup.GetString(13444) & " One two"
        Editor(form).Select(Editor(form).Text.Length - 7, 7)
        WithAnswers(Sub() CallOn(form, "SpeakSelectedTextClick", Nothing, EventArgs.Empty), DialogResult.Retry)
        Assert.Equal("One two", Spoken(form))
        CallOn(form, "StopConversion", False)
    End Sub

    ''' <summary>
    ''' A word added in the pronunciation editor (Tools > Pronunciation) is kept in the settings
    ''' and spoken as its pronunciation; the highlight, moved by the spoken (longer) text, stays on
    ''' the editor's words.
    ''' </summary>
    <Fact>
    Public Sub PronunciationEntryIsSavedAndSpoken()
        Dim form As MainForm = NewForm("Say tomato twice: tomato.")
        WithAnswers(Sub() Click(form, "mnuPronunciation"), DialogResult.Retry,
                    Sub(window)
                        window.Controls.Find("tbxWord", True)(0).Text = "tomato"
                        window.Controls.Find("tbxPronunciation", True)(0).Text = "tomahto"
                        CType(window.Controls.Find("btnAdd", True)(0), Button).PerformClick()
                        CType(window.Controls.Find("btnOK", True)(0), Button).PerformClick()
                    End Sub)
        Assert.Contains(CType(CType(Member(form, "settings"), Object).pronunciationTableList, List(Of Settings.PronunciationSettings)), Function(entry) entry.word = "tomato" AndAlso entry.pronunciation = "tomahto")
        WithAnswers(Sub() Click(form, "mnuSpeakCurrentFile"), DialogResult.Retry)
        Assert.Equal("Say tomahto twice: tomahto.", Spoken(form))
        Dim highlighted As New List(Of String)
        Assert.True(PumpUntil(Function() IsSpeaking(form)))
        Assert.True(PumpUntil(Function()
                                  highlighted.Add(Editor(form).Selection.Text)
                                  Return Not IsSpeaking(form)
                              End Function))
        Assert.Contains("twice", highlighted)
    End Sub

    ''' <summary>
    ''' Opens text files by dropping them on the list and returns them; as ConversionJobsTests does,
    ''' each gets the text-file type in its type column (no real extension matches the token table).
    ''' </summary>
    Private Shared Function OpenTexts(ByVal form As MainForm, ByVal ParamArray texts() As String) As String()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Dim files As String() = texts.Select(Function(t, i) IO.Path.Combine(folder, "f" & i & ".txt")).ToArray()
        For i As Integer = 0 To files.Length - 1
            IO.File.WriteAllText(files(i), texts(i))
        Next
        Dim list As ListView = CType(Member(form, "lvwOpenedFileList"), ListView)
        CallOn(form, "OnFileDragDrop", list, New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.True(PumpUntil(Function() files.All(Function(f) list.Items.ContainsKey(f)) AndAlso Not CType(Member(form, "_fileAddWorker"), Thread).IsAlive))
        For Each item As ListViewItem In list.Items
            item.SubItems.Insert(2, New ListViewItem.ListViewSubItem(item, ResourceStrings.StringLookup.GetString(24426)))
        Next
        Return files
    End Function

    ''' <summary>
    ''' Speak > Speak Selected Files speaks the checked files one after another, the unchecked
    ''' skipped, each loaded into the editor in turn.
    ''' </summary>
    <Fact>
    Public Sub SpeakSelectedFilesSpeaksTheCheckedOnesInTurn()
        Dim form As MainForm = NewForm("")
        Dim files As String() = OpenTexts(form, "One two.", "Three four.", "Five six.")
        For Each item As ListViewItem In CType(Member(form, "lvwOpenedFileList"), ListView).Items
            item.Checked = item.Name <> files(1)
        Next
        WithAnswers(Sub()
                        Click(form, "mnuSpeakSelectedFiles")
                        Assert.Equal("One two.", Spoken(form))
                        Assert.True(PumpUntil(Function() Spoken(form) = "Five six."))
                        Assert.True(PumpUntil(Function() Not IsSpeaking(form)))
                    End Sub, DialogResult.Retry)
    End Sub

    ''' <summary>
    ''' Speak on the list's context menu speaks the document shown in the editor (the dropped file,
    ''' loaded once the window is idle).
    ''' </summary>
    <Fact>
    Public Sub ListContextMenuSpeaksTheCurrentDocument()
        Dim form As MainForm = NewForm("")
        OpenTexts(form, Words)
        ' The selected file loads when the window is idle.
        Assert.True(PumpUntil(Function()
                                  Application.RaiseIdle(EventArgs.Empty)
                                  Return Editor(form).Text = Words
                              End Function))
        WithAnswers(Sub() Click(form, "cmnuSpeak"), DialogResult.Retry)
        Assert.True(PumpUntil(Function() IsSpeaking(form)))
        Assert.Equal(Words, Spoken(form))
        CallOn(form, "StopConversion", False)
    End Sub
End Class
