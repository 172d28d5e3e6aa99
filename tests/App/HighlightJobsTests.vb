''' <summary>
''' The highlighted-area jobs (Edit > Highlight Area and Remove Highlight, Speak and Convert the
''' highlighted text) run through the handlers MainForm joins to its menu items, on a shown form
''' without its start-up handlers, with its voices listed. A highlighted area is the passage
''' between the start and end markers (strings 910 and 934).
''' </summary>
Public Class HighlightJobsTests
    Implements IDisposable

    Private Const Words As String = "One two three four five six."
    Private ReadOnly _marked As String = "One " & ResourceStrings.StringLookup.GetString(910) & "two three" & ResourceStrings.StringLookup.GetString(934) & " four five six."
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "hl" & Guid.NewGuid().ToString("N"))
    Private _form As MainForm

    Private Function NewForm(ByVal text As String) As MainForm
        _form = ShownForm(text)
        Return _form
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If _form IsNot Nothing Then _form.Dispose()
        If Directory.Exists(_folder) Then Directory.Delete(_folder, True)
    End Sub

    ''' <summary>
    ''' Opens the menu as a user does (its opening handler refreshes the items) and clicks the item,
    ''' which does nothing while disabled.
    ''' </summary>
    Private Shared Sub Click(ByVal form As MainForm, ByVal menu As String, ByVal item As String)
        Dim parent As ToolStripMenuItem = CType(Member(form, menu), ToolStripMenuItem)
        parent.ShowDropDown()
        CType(Member(form, item), ToolStripItem).PerformClick()
        parent.HideDropDown()
    End Sub

    ''' <summary>
    ''' Runs the job while a watcher answers each window it opens: the purchase reminder with Remind
    ''' Me Later, the audio dialog with OK.
    ''' </summary>
    Private Shared Sub WithAnswers(ByVal job As Action)
        FormAccess.WithAnswers(job, Sub(window)
                                        If window.Text = "Purchase Reminder" Then
                                            window.DialogResult = DialogResult.Retry
                                        ElseIf window.GetType().Name = "AudioDialog" Then
                                            CType(window.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                        Else
                                            window.DialogResult = DialogResult.Yes
                                        End If
                                    End Sub)
    End Sub

    ''' <summary>
    ''' Edit > Highlight Area marks the selected words as a highlighted area.
    ''' </summary>
    <Fact>
    Public Sub HighlightAreaMarksTheSelection()
        Dim form As MainForm = NewForm(Words)
        Editor(form).Select(4, 9)
        Click(form, "mnuEdit", "mnuHighlightArea")
        Assert.Equal(_marked, Editor(form).Text)
    End Sub

    ''' <summary>
    ''' Edit > Remove Highlight, with the caret in a highlighted area, removes its markers.
    ''' </summary>
    <Fact>
    Public Sub RemoveHighlightUnmarksTheArea()
        Dim form As MainForm = NewForm(_marked)
        Editor(form).Select(_marked.IndexOf("three"), 3)
        Click(form, "mnuEdit", "mnuRemoveHighlightArea")
        Assert.Equal(Words, Editor(form).Text)
    End Sub

    ''' <summary>
    ''' Speak > Speak Highlighted Text hands the highlighted words alone to the engine.
    ''' </summary>
    <Fact>
    Public Sub SpeakHighlightedTextSpeaksTheArea()
        Dim form As MainForm = NewForm(_marked)
        WithAnswers(Sub() Click(form, "mnuSpeak", "mnuSpeakHighlightedText"))
        Assert.True(PumpUntil(Function() CStr(Member(form, "_speakText")) IsNot Nothing))
        Assert.Equal("two three", CStr(Member(form, "_speakText")).Trim())
        CallOn(form, "StopConversion", False)
    End Sub

    ''' <summary>
    ''' Speak > Convert Highlighted Text writes a WAV of the highlighted words into the output
    ''' folder of the settings.
    ''' </summary>
    <Fact>
    Public Sub ConvertHighlightedTextWritesAWave()
        Dim form As MainForm = NewForm("")
        ' The document is an entry of the opened-files list, as in the running app.
        CallOn(form, "OnNewClick", Nothing, EventArgs.Empty)
        Dim list As ListView = CType(form.Controls.Find("lvwOpenedFileList", True)(0), ListView)
        Assert.True(PumpUntil(Function() list.Items.Count > 0))
        Editor(form).Text = _marked
        form.settings.destDir = Path.Combine(_folder, "out")
        form.settings.outputFormat = "wav"
        WithAnswers(Sub()
                        Click(form, "mnuSpeak", "mnuConvertHighlightedText")
                        Assert.True(PumpUntil(Function() Directory.Exists(_folder) AndAlso Directory.GetFiles(_folder, "*", SearchOption.AllDirectories).Length > 0 AndAlso Not CBool(Member(form, "start")) AndAlso Not CBool(Member(form, "_isJoining"))))
                    End Sub)
        Dim wave As Byte() = File.ReadAllBytes(Directory.GetFiles(_folder, "*", SearchOption.AllDirectories)(0))
        Assert.Equal(wave.Length, BitConverter.ToInt32(wave, 4) + 8)
        Dim converted As String = CStr(Member(form, "TextUpToSelection"))
        Assert.Contains("two three", converted)
        Assert.DoesNotContain("four", converted)
    End Sub

End Class
