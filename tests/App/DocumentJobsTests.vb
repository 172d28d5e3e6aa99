Imports System.Reflection
Imports System.Threading

''' <summary>
''' The document jobs (File and Edit menus, the opened-files list, the editor) run through the
''' handlers MainForm joins to its menus, on documents the tests write. The form is not shown, so
''' its start-up does not read the test runner's command line; the dialogs a job opens are
''' answered from a watcher thread.
''' </summary>
Public Class DocumentJobsTests

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    ''' <summary>
    ''' A form whose handle exists (the add worker reports through Invoke), marked loaded as its
    ''' start-up leaves it.
    ''' </summary>
    Private Shared Function NewForm() As MainForm
        Dim form As New MainForm()
        Dim handle As IntPtr = form.Handle
        handle = FileList(form).Handle
        SetField(form, "_isLoaded", True)
        Return form
    End Function

    Private Shared Sub SetField(ByVal form As MainForm, ByVal name As String, ByVal value As Object)
        GetType(MainForm).GetField(name, Flags).SetValue(form, value)
    End Sub

    Private Shared Sub Click(ByVal form As MainForm, ByVal item As String)
        CType(Member(form, item), ToolStripItem).PerformClick()
    End Sub

    Private Shared Function FileList(ByVal form As MainForm) As ListView
        Return CType(Member(form, "lvwOpenedFileList"), ListView)
    End Function

    ''' <summary>
    ''' Opens the files by dropping them on the list, which takes File > Open's way once files are
    ''' chosen; any summary or reminder window is closed.
    ''' </summary>
    Private Shared Sub Open(ByVal form As MainForm, ByVal ParamArray files() As String)
        Drop(form, FileList(form), files)
    End Sub

    ''' <summary>
    ''' Drops the files on the control (the list or the editor) as a user does, and waits until the
    ''' add worker has listed them; any summary or reminder window is closed.
    ''' </summary>
    Private Shared Sub Drop(ByVal form As MainForm, ByVal target As Control, ByVal files() As String)
        WithAnswers(Sub()
                        GetType(Control).GetMethod("OnDragDrop", Flags).Invoke(target, {New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
                        Dim deadline As Date = Date.Now.AddSeconds(20)
                        Do While (Member(form, "_fileAddWorker") Is Nothing OrElse CType(Member(form, "_fileAddWorker"), Thread).IsAlive) AndAlso Date.Now < deadline
                            Application.DoEvents()
                            Thread.Sleep(20)
                        Loop
                        Application.DoEvents()
                    End Sub, Sub(window) window.Close())
    End Sub

    ''' <summary>
    ''' Selects the list entry of the file, as a user switching documents does, and lets the
    ''' idle-time load run.
    ''' </summary>
    Private Shared Sub SelectEntry(ByVal form As MainForm, ByVal file As String)
        Dim list As ListView = FileList(form)
        list.SelectedItems.Clear()
        list.Items(file).Selected = True
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do
            Application.RaiseIdle(EventArgs.Empty)
            Thread.Sleep(20)
        Loop Until CStr(Member(form, "_currentFilePath")) = file OrElse Date.Now > deadline
        Application.DoEvents()
    End Sub

    Private Function Write(ByVal name As String, ByVal content As String) As String
        Dim file As String = Path.Combine(_folder, name)
        IO.File.WriteAllText(file, content)
        Return file
    End Function

    ''' <summary>
    ''' The format is chosen by the extension: plain text, RTF, HTML, .docx and PDF files each open
    ''' with their text in the editor when their entry is clicked.
    ''' </summary>
    <Fact>
    Public Sub OpenReadsEachFormatByItsExtension()
        Dim form As MainForm = NewForm()
        Dim maker As New TXTextControl.TextControl()
        maker.Text = "Word text"
        Dim docx As String = Path.Combine(_folder, "d.docx")
        maker.Save(docx, TXTextControl.StreamType.WordprocessingML)
        maker.Text = "Portable text"
        Dim pdf As String = Path.Combine(_folder, "e.pdf")
        maker.Save(pdf, TXTextControl.StreamType.AdobePDF)
        Dim files As New Dictionary(Of String, String) From {
            {Write("a.txt", "Plain text"), "Plain text"},
            {Write("b.rtf", "{\rtf1\ansi Rich {\b text}\par}"), "Rich text"},
            {Write("c.html", "<html><body><p>Web text</p></body></html>"), "Web text"},
            {docx, "Word text"}, {pdf, "Portable text"}}
        Open(form, files.Keys.ToArray())
        For Each pair In files
            SelectEntry(form, pair.Key)
            Assert.Contains(pair.Value, Editor(form).Text)
        Next
    End Sub

    ''' <summary>
    ''' The unregistered limit stays: of six files opened at once, five are listed (the purchase
    ''' reminder that stops the batch is closed).
    ''' </summary>
    <Fact>
    Public Sub UnregisteredCopyListsAtMostFiveFiles()
        Dim form As MainForm = NewForm()
        Open(form, Enumerable.Range(1, 6).Select(Function(i) Write("f" & i & ".txt", "File " & i)).ToArray())
        Assert.Equal(5, FileList(form).Items.Count)
    End Sub

    ''' <summary>
    ''' A click on a column header sorts the list by that column, ascending, and a second click
    ''' reverses it.
    ''' </summary>
    <Fact>
    Public Sub HeaderClickSortsTheListBothWays()
        Dim form As MainForm = NewForm()
        Open(form, Write("c.txt", "c"), Write("a.txt", "a"), Write("b.txt", "b"))
        Dim names As Func(Of String) = Function() String.Join(",", FileList(form).Items.Cast(Of ListViewItem)().Select(Function(item) item.SubItems(1).Text))
        Dim header As MethodInfo = GetType(ListView).GetMethod("OnColumnClick", Flags)
        header.Invoke(FileList(form), {New ColumnClickEventArgs(1)})
        Assert.Equal("a.txt,b.txt,c.txt", names())
        header.Invoke(FileList(form), {New ColumnClickEventArgs(1)})
        Assert.Equal("c.txt,b.txt,a.txt", names())
    End Sub

    ''' <summary>
    ''' File > Close removes the document shown from the list; File > Close All removes every
    ''' file.
    ''' </summary>
    <Fact>
    Public Sub CloseAndCloseAllEmptyTheList()
        Dim form As MainForm = NewForm()
        Dim first As String = Write("one.txt", "One")
        Dim second As String = Write("two.txt", "Two")
        Open(form, first, second)
        SelectEntry(form, second)
        CallOn(form, "OnCloseMenuClick", Nothing, EventArgs.Empty)
        Assert.False(FileList(form).Items.ContainsKey(second))
        Assert.True(FileList(form).Items.ContainsKey(first))
        CallOn(form, "OnCloseAllMenuClick", Nothing, EventArgs.Empty)
        Assert.False(FileList(form).Items.ContainsKey(first))
    End Sub

    ''' <summary>
    ''' Answers Mono's file dialog with a path: the name box is filled and its Open/Save button
    ''' clicked, as a user typing the name does.
    ''' </summary>
    Private Shared Sub AnswerFileDialog(ByVal dialog As FileDialog, ByVal file As String)
        Dim fields As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        CType(GetType(FileDialog).GetField("fileNameComboBox", fields).GetValue(dialog), ComboBox).Text = file
        CType(GetType(FileDialog).GetField("openSaveButton", fields).GetValue(dialog), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Runs the job while the watcher answers the first dialog it opens with answer and closes any
    ''' later window (messages, the add summary).
    ''' </summary>
    Private Shared Sub WithDialog(ByVal job As Action, ByVal answer As Action(Of Form))
        Dim first As Boolean = True
        WithAnswers(job, Sub(window)
                             If first AndAlso Not TypeOf window Is CustomMessageBox Then
                                 first = False
                                 answer(window)
                             Else
                                 window.Close()
                             End If
                         End Sub)
    End Sub

    ''' <summary>
    ''' The control of a dialog by its name.
    ''' </summary>
    Private Shared Function Part(ByVal window As Form, ByVal name As String) As Control
        Return window.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Pumps messages until the condition holds or a few seconds pass.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        PumpUntil(condition, 10)
    End Sub

    ''' <summary>
    ''' A form showing a text file the test wrote, ready to edit.
    ''' </summary>
    Private Function FormWithText(ByVal content As String) As MainForm
        Dim form As MainForm = NewForm()
        Dim file As String = Write("doc.txt", content)
        Open(form, file)
        SelectEntry(form, file)
        Return form
    End Function

    ''' <summary>
    ''' File > New adds the untitled entry and shows it empty.
    ''' </summary>
    <Fact>
    Public Sub NewShowsAnEmptyUntitledDocument()
        Dim form As MainForm = FormWithText("Old text")
        WithAnswers(Sub() Click(form, "mnuNew"), Sub(window) window.Close())
        Assert.Equal(2, FileList(form).Items.Count)
        Assert.Equal("", Editor(form).Text)
    End Sub

    ''' <summary>
    ''' File > Save As writes each format it offers, of a text whose last line ends with a line
    ''' break; the saved file is listed with its format and size, the editor keeps the text, and
    ''' the file reopens with it.
    ''' </summary>
    <Fact>
    Public Sub SaveAsWritesEachOfferedFormat()
        For Each extension As String In {".txc", ".rtf", ".pdf", ".dsm", ".dsmd"}
            Dim form As MainForm = FormWithText("Saved text line one." & vbLf & "Second line." & vbLf)
            Dim shown As String = Editor(form).Text
            ' The editor's box gets its window, as on a shown form, so that its caret moves
            ' raise SelectionChanged.
            Dim boxHandle As IntPtr = Editor(form).Controls(0).Handle
            Dim target As String = Path.Combine(_folder, "saved" & extension)
            WithDialog(Sub() Click(form, "mnuSaveAs"), Sub(window) AnswerFileDialog(CType(Member(form, "OpenFileDialog1"), FileDialog), target))
            Assert.True(File.Exists(target), extension)
            Assert.Equal(shown.TrimEnd(ControlChars.Lf), Editor(form).Text.TrimEnd(ControlChars.Lf))
            Assert.Equal(5, FileList(form).Items(target).SubItems.Count)
            SelectEntry(form, Path.Combine(_folder, "doc.txt"))
            SelectEntry(form, target)
            Assert.Contains("Second line.", Editor(form).Text)
        Next
    End Sub

    ''' <summary>
    ''' An opened file is listed under Recent Files; a click on it opens it again.
    ''' </summary>
    <Fact>
    Public Sub RecentFilesReopensAClickedFile()
        Dim form As MainForm = NewForm()
        Dim file As String = Write("recent.txt", "Recent")
        Open(form, file)
        CallOn(form, "OnCloseAllMenuClick", Nothing, EventArgs.Empty)
        Dim recent As ToolStripMenuItem = CType(Member(form, "mnuRecentFiles"), ToolStripMenuItem)
        Assert.Equal(file, recent.DropDownItems(0).Text)
        WithAnswers(Sub()
                        recent.DropDownItems(0).PerformClick()
                        WaitFor(Function() FileList(form).Items.ContainsKey(file))
                    End Sub, Sub(window) window.Close())
        Assert.True(FileList(form).Items.ContainsKey(file))
    End Sub

    ''' <summary>
    ''' File > Exit closes the window.
    ''' </summary>
    <Fact>
    Public Sub ExitClosesTheWindow()
        Dim form As MainForm = NewForm()
        WithAnswers(Sub() Click(form, "mnuExit"), Sub(window) window.Close())
        Assert.True(CBool(Member(form, "_exitRequested")))
        Assert.True(form.IsDisposed OrElse Not form.Visible)
    End Sub

    ''' <summary>
    ''' Edit > Undo takes back a change and Redo makes it again.
    ''' </summary>
    <Fact>
    Public Sub UndoAndRedoFollowTheEditor()
        Dim form As MainForm = FormWithText("One")
        Editor(form).Selection.Start = 3
        Editor(form).Selection.Text = " two"
        Click(form, "mnuUndo")
        Assert.Equal("One", Editor(form).Text)
        Click(form, "mnuRedo")
        Assert.Equal("One two", Editor(form).Text)
    End Sub

    ''' <summary>
    ''' Select All, then Copy and Cut, empty the editor.
    ''' </summary>
    <Fact>
    Public Sub ClipboardItemsActOnTheSelection()
        Dim form As MainForm = FormWithText("Words more")
        Click(form, "mnuSelectAll")
        CallOn(form, "OnEditMenuOpening", Nothing, EventArgs.Empty)
        Click(form, "mnuCopy")
        Click(form, "mnuCut")
        Assert.Equal("", Editor(form).Text)
    End Sub

    ''' <summary>
    ''' A bookmark added at the caret writes its marker, which the bookmark scan finds again.
    ''' </summary>
    <Fact>
    Public Sub BookmarkIsFoundAgain()
        Dim form As MainForm = FormWithText("Start end")
        Editor(form).Selection.Start = 6
        WithDialog(Sub() Click(form, "mnuAddBookmark"), Sub(window)
                                                            Part(window, "tbxInput").Text = "mark"
                                                            CType(window.AcceptButton, Button).PerformClick()
                                                        End Sub)
        Assert.Contains("mark", Editor(form).Text)
        Assert.NotEqual(-1, CInt(CallOn(form, "CheckIfBookmarkDeleted", "mark")))
    End Sub

    ''' <summary>
    ''' Insert Pause writes the pause length in milliseconds from both menus, 0.75 s and 0.8 s
    ''' included, and the length the user types.
    ''' </summary>
    <Fact>
    Public Sub InsertPauseWritesEachLength()
        Dim form As MainForm = FormWithText("")
        Click(form, "mnuInsertPause075Sec")
        Click(form, "cmnuInsertPause080Sec")
        WithDialog(Sub() Click(form, "mnuInsertPauseUserDSec"), Sub(window)
                                                                    window.Controls.OfType(Of TextBox)().First().Text = "2.5"
                                                                    CType(window.AcceptButton, Button).PerformClick()
                                                                End Sub)
        Dim text As String = Editor(form).Text
        Assert.True(text.IndexOf("750") >= 0 AndAlso text.IndexOf("800") > text.IndexOf("750") AndAlso text.IndexOf("2500") > text.IndexOf("800"), text)
    End Sub

    ''' <summary>
    ''' Insert Pitch puts the pitch the dialog gives in place of the default pitch tag selected.
    ''' </summary>
    <Fact>
    Public Sub InsertPitchReplacesTheSelectedTag()
        Dim form As MainForm = FormWithText("High words")
        Editor(form).Select(0, 4)
        WithDialog(Sub() Click(form, "mnuInsertPitch"), Sub(window)
                                                            CType(Part(window, "nudPitch"), NumericUpDown).Value = CType(Part(window, "nudPitch"), NumericUpDown).Maximum
                                                            CType(window.AcceptButton, Button).PerformClick()
                                                        End Sub)
        Assert.Matches("^<pitch number=""\d+"">High<pitch number=""-?\d+"">", Editor(form).Text)
    End Sub

    ''' <summary>
    ''' Opening the Edit menu lists the voices under Voice Change; a click inserts the voice tag.
    ''' </summary>
    <Fact>
    Public Sub VoiceChangeInsertsTheClickedVoice()
        Dim form As MainForm = FormWithText("")
        Dim voices As ComboBox = CType(Member(form, "cboSpeakingVoice"), ComboBox)
        Dim menu As ToolStripMenuItem = CType(Member(form, "mnuVoiceChange"), ToolStripMenuItem)
        CallOn(form, "LoadVoices")
        CallOn(form, "OnEditMenuOpening", Nothing, EventArgs.Empty)
        Assert.Equal(voices.Items.Count, menu.DropDownItems.Count)
        Assert.NotEqual(0, menu.DropDownItems.Count)
        menu.DropDownItems(0).PerformClick()
        Assert.Contains(menu.DropDownItems(0).Text, Editor(form).Text)
        Editor(form).Text = "Keep this"
        Editor(form).Select(5, 4)
        menu.DropDownItems(0).PerformClick()
        Assert.StartsWith("Keep ", Editor(form).Text)
        Assert.DoesNotContain("this", Editor(form).Text)
    End Sub

    ''' <summary>
    ''' While reading, a switch to another entry that is refused (the stop neither asked nor
    ''' automatic) keeps the file read as the session's file.
    ''' </summary>
    <Fact>
    Public Sub RefusedSwitchWhileReadingKeepsTheFileRead()
        Dim form As MainForm = NewForm()
        Dim first As String = Write("first.txt", "First")
        Dim second As String = Write("second.txt", "Second")
        Open(form, first, second)
        SelectEntry(form, first)
        form.settings.doNotAskStopProcess = True
        form.settings.actionStopProcess = False
        SetField(form, "_confirmStopOnCheck", True)
        SetField(form, "start", True)
        FileList(form).SelectedItems.Clear()
        FileList(form).Items(second).Selected = True
        Application.RaiseIdle(EventArgs.Empty)
        SetField(form, "start", False)
        Assert.Equal(first, AppState.SpeechSession.OpenedFileName)
    End Sub

    ''' <summary>
    ''' While reading, the editor's context menu does not open and the Edit items stay off.
    ''' </summary>
    <Fact>
    Public Sub EditMenusRefuseWhileReading()
        Dim form As MainForm = FormWithText("Text")
        Editor(form).Select(0, 2)
        CallOn(form, "OnEditMenuOpening", Nothing, EventArgs.Empty)
        Assert.True(CType(Member(form, "mnuCut"), ToolStripItem).Enabled)
        SetField(form, "start", True)
        Dim opening As New System.ComponentModel.CancelEventArgs()
        CallOn(form, "OnEditorMenuOpening", Nothing, opening)
        CallOn(form, "OnEditMenuOpening", Nothing, EventArgs.Empty)
        SetField(form, "start", False)
        Assert.True(opening.Cancel)
        Assert.False(CType(Member(form, "mnuPaste"), ToolStripItem).Enabled)
        Assert.False(CType(Member(form, "mnuUndo"), ToolStripItem).Enabled)
    End Sub

    ''' <summary>
    ''' Ctrl+B, Ctrl+I and Ctrl+U in the editor set bold, italic and underline on the selection.
    ''' </summary>
    <Fact>
    Public Sub ShortcutsFormatTheSelection()
        Dim form As MainForm = FormWithText("Format")
        Editor(form).Select(0, 6)
        For Each key As Keys In {Keys.B, Keys.I, Keys.U}
            CallOn(form, "HandleEditorKeyDown", Editor(form), New KeyEventArgs(Keys.Control Or key))
        Next
        Assert.True(Editor(form).Selection.Bold)
        Assert.True(Editor(form).Selection.Italic)
        Assert.NotEqual(0, CInt(Editor(form).Selection.Underline))
    End Sub

    ''' <summary>
    ''' The button bar above the editor works from the start, before any reading: its Bold button
    ''' bolds the selection.
    ''' </summary>
    <Fact>
    Public Sub ButtonBarFormatsTheSelectionFromTheStart()
        Using form As MainForm = ShownForm("Format")
            Editor(form).Select(0, 6)
            CType(Member(form, "buttonBar"), ToolStrip).Items(0).PerformClick()
            Assert.True(Editor(form).Selection.Bold)
        End Using
    End Sub

    ''' <summary>
    ''' The list: a click on the first header checks every file and a second unchecks them; an
    ''' entry is checked alone from its box.
    ''' </summary>
    <Fact>
    Public Sub ChecksFollowTheBoxesAndTheHeader()
        Dim form As MainForm = NewForm()
        Open(form, Write("a.txt", "a"), Write("b.txt", "b"))
        Dim items As IEnumerable(Of ListViewItem) = FileList(form).Items.Cast(Of ListViewItem)()
        Dim header As MethodInfo = GetType(ListView).GetMethod("OnColumnClick", Flags)
        header.Invoke(FileList(form), {New ColumnClickEventArgs(0)})
        Assert.True(items.All(Function(item) item.Checked))
        header.Invoke(FileList(form), {New ColumnClickEventArgs(0)})
        Assert.True(items.All(Function(item) Not item.Checked))
        items.First().Checked = True
        Assert.Equal(1, FileList(form).CheckedItems.Count)
    End Sub

    ''' <summary>
    ''' The Delete key in the list closes the document shown.
    ''' </summary>
    <Fact>
    Public Sub DeleteKeyClosesTheDocumentShown()
        Dim form As MainForm = NewForm()
        Dim first As String = Write("a.txt", "a")
        Dim second As String = Write("b.txt", "b")
        Open(form, first, second)
        SelectEntry(form, second)
        WithAnswers(Sub() CallOn(form, "OnFileListKeyDown", FileList(form), New KeyEventArgs(Keys.Delete)), Sub(window) window.Close())
        Assert.False(FileList(form).Items.ContainsKey(second))
        Assert.True(FileList(form).Items.ContainsKey(first))
    End Sub

    ''' <summary>
    ''' The list's context menu moves the document shown to the top, down, to the bottom and up.
    ''' </summary>
    <Fact>
    Public Sub ContextMenuReordersTheList()
        Dim form As MainForm = NewForm()
        Dim files() As String = {Write("a.txt", "a"), Write("b.txt", "b"), Write("c.txt", "c")}
        Open(form, files)
        Dim order As Func(Of String) = Function() String.Join(",", FileList(form).Items.Cast(Of ListViewItem)().Select(Function(item) item.SubItems(1).Text))
        SelectEntry(form, files(1))
        Click(form, "cmnuMoveTop")
        Assert.Equal("b.txt,a.txt,c.txt", order())
        Click(form, "cmnuMoveDown")
        Assert.Equal("a.txt,b.txt,c.txt", order())
        Click(form, "cmnuMoveBottom")
        Assert.Equal("a.txt,c.txt,b.txt", order())
        Click(form, "cmnuMoveUp")
        Assert.Equal("a.txt,b.txt,c.txt", order())
    End Sub

    ''' <summary>
    ''' A shown form (the find and bookmark dialogs look for it among the open forms) without its
    ''' start-up handlers, which would read the test runner's command line, showing a text file.
    ''' </summary>
    Private Function ShownFormWithText(ByVal content As String) As MainForm
        Dim form As New MainForm()
        For Each handler As String() In {New String() {"Load", "OnFormLoad"}, New String() {"Shown", "OnMainFormShown"}, New String() {"Shown", "OnReminderLaunchShown"}}
            GetType(Form).GetEvent(handler(0)).RemoveEventHandler(form, [Delegate].CreateDelegate(GetType(EventHandler), form, handler(1)))
        Next
        form.Show()
        SetField(form, "_isLoaded", True)
        Dim file As String = Write("doc.txt", content)
        Open(form, file)
        SelectEntry(form, file)
        Return form
    End Function

    ''' <summary>
    ''' Closes every window a test left open (the shown form and its find window), so the next
    ''' test's dialog checks see none of them.
    ''' </summary>
    Private Shared Sub CloseWindows()
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
            window.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' The find window Edit > Find or Edit > Replace leaves open.
    ''' </summary>
    Private Shared Function FindWindow() As FindReplace
        Return Application.OpenForms.OfType(Of FindReplace)().Single()
    End Function

    ''' <summary>
    ''' Edit > Find opens the find window; Find Next selects the word typed.
    ''' </summary>
    <Fact>
    Public Sub FindSelectsTheTypedWord()
        Dim form As MainForm = ShownFormWithText("One two three")
        Try
            Click(form, "mnuSearch")
            Part(FindWindow(), "tbxFind").Text = "two"
            CType(Part(FindWindow(), "btnFindNext"), Button).PerformClick()
            Assert.Equal("two", Editor(form).Selection.Text)
        Finally
            CloseWindows()
        End Try
    End Sub

    ''' <summary>
    ''' Edit > Replace opens the replace window; Replace All puts the replacement over every match.
    ''' </summary>
    <Fact>
    Public Sub ReplaceAllReplacesEveryMatch()
        Dim form As MainForm = ShownFormWithText("one two one")
        Try
            Click(form, "mnuReplace")
            Part(FindWindow(), "tbxFind").Text = "one"
            Part(FindWindow(), "tbxReplace").Text = "1"
            CType(Part(FindWindow(), "btnReplaceAll"), Button).PerformClick()
            Assert.Equal("1 two 1", Editor(form).Text)
        Finally
            CloseWindows()
        End Try
    End Sub

    ''' <summary>
    ''' Go To Bookmark lists the document's bookmarks and selects the marker of the one chosen.
    ''' The marker is written as AddBookmark writes it and, after it, as GoToBookmark looks for it:
    ''' the two use suffixes of different string-table keys, which the token table keeps apart.
    ''' </summary>
    <Fact>
    Public Sub GoToBookmarkSelectsTheChosenMarker()
        Dim lookup As Func(Of Integer, String) = AddressOf ResourceStrings.StringLookup.GetString
        Dim form As MainForm = ShownFormWithText("Start " & lookup(31024) & "mark" & lookup(25954) & " end " & lookup(31024) & "mark" & lookup(10760))
        Try
            WithDialog(Sub() Click(form, "mnuGoToBookmark"), Sub(window) CType(window.AcceptButton, Button).PerformClick())
            Assert.Equal(lookup(31024) & "mark" & lookup(10760), Editor(form).Selection.Text)
        Finally
            CloseWindows()
        End Try
    End Sub

    ''' <summary>
    ''' Edit > Paste puts the clipboard's text at the caret.
    ''' </summary>
    <Fact>
    Public Sub PasteInsertsTheClipboardText()
        Dim form As MainForm = FormWithText("")
        Clipboard.SetText("Pasted")
        Click(form, "mnuPaste")
        Assert.Equal("Pasted", Editor(form).Text)
    End Sub

    ''' <summary>
    ''' Makes the player the list's context menu starts (DocSpeaker.exe, found on the path) a script
    ''' that writes the arguments it gets to a file; returns that file.
    ''' </summary>
    Private Function FakePlayer() As String
        Dim log As String = Path.Combine(_folder, "args.log")
        Dim player As String = Write("DocSpeaker.exe", "#!/bin/sh" & vbLf & "echo ""$@"" > '" & log & "'" & vbLf)
        Process.Start("chmod", "+x '" & player & "'").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", _folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return log
    End Function

    ''' <summary>
    ''' Open Source hands the source file of the document shown to the player.
    ''' </summary>
    <Fact>
    Public Sub OpenSourceStartsThePlayerOnTheSource()
        Dim log As String = FakePlayer()
        Dim form As MainForm = FormWithText("Source")
        Click(form, "cmnuOpenSrct")
        WaitFor(Function() File.Exists(log))
        Assert.Contains("doc.txt", File.ReadAllText(log))
    End Sub

    ''' <summary>
    ''' Open Destination hands the converted files of the document shown to the player.
    ''' </summary>
    <Fact>
    Public Sub OpenDestinationStartsThePlayerOnTheAudio()
        Dim log As String = FakePlayer()
        Dim form As MainForm = FormWithText("Source")
        Dim item As ListViewItem = FileList(form).SelectedItems(0)
        Dim data As MainForm.DataStore = CType(item.Tag, MainForm.DataStore)
        data.ConvertedFile = Write("doc.mp3", "")
        data.FileList = New List(Of String) From {data.ConvertedFile}
        item.Tag = data
        Click(form, "cmnuOpenDest")
        WaitFor(Function() File.Exists(log))
        Assert.Contains("doc.mp3", File.ReadAllText(log))
    End Sub

    ''' <summary>
    ''' A protected PDF asks for its password (UserPassword) and opens with it.
    ''' </summary>
    <Fact>
    Public Sub ProtectedPdfOpensWithThePasswordTyped()
        Dim form As MainForm = NewForm()
        Dim maker As New TXTextControl.TextControl()
        maker.Text = "Secret text"
        Dim plain As String = Path.Combine(_folder, "plain.pdf")
        maker.Save(plain, TXTextControl.StreamType.AdobePDF)
        Dim locked As String = Path.Combine(_folder, "locked.pdf")
        Process.Start("qpdf", "--encrypt pw owner 128 --use-aes=y -- '" & plain & "' '" & locked & "'").WaitForExit()
        Open(form, locked)
        WithAnswers(Sub() SelectEntry(form, locked), Sub(window)
                                                         If Not TypeOf window Is UserPassword Then Return
                                                         Part(window, "tbxPassword").Text = "pw"
                                                         CType(window.AcceptButton, Button).PerformClick()
                                                     End Sub)
        Assert.Contains("Secret text", Editor(form).Text)
    End Sub

    ''' <summary>
    ''' Edit > Spell marks the selected letters to be spelled out (a spell tag for the engine's
    ''' version).
    ''' </summary>
    <Fact>
    Public Sub SpellMarksTheSelection()
        Dim form As MainForm = FormWithText("ABC")
        Editor(form).Select(0, 3)
        Click(form, "mnuSpell")
        Assert.Matches("^<(\w+) [^>]+>ABC</\1>$", Editor(form).Text)
    End Sub

    ''' <summary>
    ''' A click on a link to a place in the document moves the caret there.
    ''' </summary>
    <Fact>
    Public Sub LinkInTheDocumentLeadsToItsTarget()
        Dim form As MainForm = NewForm()
        Dim file As String = Write("links.html", "<html><body><p><a href=""#end"">Go</a> on</p><p><a name=""end""></a>End</p></body></html>")
        Open(form, file)
        SelectEntry(form, file)
        Editor(form).Select(1, 0)
        GetType(Control).GetMethod("OnMouseClick", Flags).Invoke(Editor(form).Controls(0), {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
        Assert.Equal(Editor(form).Text.IndexOf("End"), Editor(form).Selection.Start)
    End Sub

    ''' <summary>
    ''' Editing is tracked: with no file listed, blank text disables Close and typed text enables it,
    ''' and the status bar shows the page count as it grows (its handler joined as when a run ends).
    ''' </summary>
    <Fact>
    Public Sub EditsUpdateClosingAndThePageLabel()
        Dim form As MainForm = NewForm()
        Dim close As ToolStripItem = CType(Member(form, "mnuClose"), ToolStripItem)
        CallOn(form, "SetEditingEnabled", True)
        Editor(form).Text = " "
        Assert.False(close.Enabled)
        Editor(form).Text = String.Join(vbLf, Enumerable.Repeat("Line", 300))
        Dim pages As Integer = Editor(form).GetPages().Count
        Assert.True(pages > 1)
        Assert.EndsWith(pages.ToString(), CType(Member(form, "lblPageNo"), ToolStripItem).Text)
        Assert.True(close.Enabled)
    End Sub

    ''' <summary>
    ''' Files dragged over the editor are taken, and dropped there they are opened.
    ''' </summary>
    <Fact>
    Public Sub DropOnTheEditorOpensTheFiles()
        Dim form As MainForm = NewForm()
        Dim file As String = Write("dropped.txt", "Dropped")
        Dim entering As New DragEventArgs(New DataObject(DataFormats.FileDrop, {file}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        GetType(Control).GetMethod("OnDragEnter", Flags).Invoke(Editor(form), {entering})
        Assert.Equal(DragDropEffects.Move, entering.Effect)
        Drop(form, Editor(form), {file})
        Assert.True(FileList(form).Items.ContainsKey(file))
    End Sub

    ''' <summary>
    ''' The check-box column of the list keeps its width of 40 when resized.
    ''' </summary>
    <Fact>
    Public Sub CheckColumnKeepsItsWidth()
        Dim form As MainForm = NewForm()
        FileList(form).Columns(0).Width = 120
        Assert.Equal(40, FileList(form).Columns(0).Width)
    End Sub

    ''' <summary>
    ''' Closing the docked list shows the sub status bar; a click on its label shows the list
    ''' again.
    ''' </summary>
    <Fact>
    Public Sub StatusLabelShowsTheClosedListAgain()
        Dim form As MainForm = ShownFormWithText("")
        Try
            Dim window As Control = CType(Member(form, "_statusWindow"), Control)
            window.Controls.Cast(Of Control)().SelectMany(Function(part) part.Controls.OfType(Of Button)()).First().PerformClick()
            Assert.True(CType(Member(form, "StatusbarSub"), Control).Visible)
            CType(Member(form, "ToolStripStatusLabelOpen"), ToolStripItem).PerformClick()
            Assert.True(FileList(form).Visible)
            Assert.False(CType(Member(form, "StatusbarSub"), Control).Visible)
        Finally
            CloseWindows()
        End Try
    End Sub

    ''' <summary>
    ''' File > Save on an opened file keeps it listed with its text. The writer is chosen by
    ''' comparing the extension with hidden strings, which under tokens match none.
    ''' </summary>
    <Fact>
    Public Sub SaveInPlaceKeepsTheFile()
        Dim form As MainForm = FormWithText("Kept")
        Dim file As String = Path.Combine(_folder, "doc.txt")
        WithAnswers(Sub() Click(form, "mnuSave"), Sub(window) window.Close())
        Assert.True(FileList(form).Items.ContainsKey(file))
        Assert.Contains("Kept", IO.File.ReadAllText(file))
    End Sub

    ''' <summary>
    ''' A second launch with a file hands it to the running window (StartupNextInstance, through the
    ''' callback start-up registers), which lists it.
    ''' </summary>
    <Fact>
    Public Sub NextLaunchOpensItsFileInTheRunningWindow()
        Dim form As MainForm = NewForm()
        Dim file As String = Write("next.txt", "Next")
        AppState.SpeechSession.OpenFileCallback = CType([Delegate].CreateDelegate(GetType(AppState.SpeechSession.OpenFileCallbackHandler), form, "ActivateAndOpen"), AppState.SpeechSession.OpenFileCallbackHandler)
        Dim appType As Type = GetType(MainForm).Assembly.GetType("StartupApp.SingleInstanceApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetProperty("MainForm", Flags).SetValue(app, form)
        Try
            WithAnswers(Sub() appType.GetMethod("MyApplication_StartupNextInstance", Flags).Invoke(app, {app, New ApplicationServices.StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({file}), True)}), Sub(window) window.Close())
            Assert.True(FileList(form).Items.ContainsKey(file))
        Finally
            CloseWindows()
        End Try
    End Sub

    ''' <summary>
    ''' A file given on the command line at start opens in the main window (Main runs in a process
    ''' of its own, so the test runner's arguments stay out of the app's command line; it is ended
    ''' once it has answered). Messages keep flowing meanwhile: the new window asks this process,
    ''' which owns the clipboard, what it holds.
    ''' </summary>
    <Fact>
    Public Sub FileGivenAtStartOpens()
        Dim file As String = Write("given.txt", "Given at start")
        Dim answer As String = Nothing
        Using process As New Process()
            process.StartInfo = New ProcessStartInfo("mono", Path.Combine(Path.GetDirectoryName(GetType(DocumentJobsTests).Assembly.Location), "AppProbe.exe") & " """ & file & """") With {
                .UseShellExecute = False, .RedirectStandardOutput = True}
            AddHandler process.OutputDataReceived, Sub(sender, line) If line.Data IsNot Nothing AndAlso line.Data.Contains("opened") Then answer = line.Data
            process.Start()
            process.BeginOutputReadLine()
            PumpUntil(Function() answer IsNot Nothing, 60)
            Try
                process.Kill()
            Catch ended As InvalidOperationException
            End Try
        End Using
        Assert.Equal("opened=Given at start", answer)
    End Sub

End Class
