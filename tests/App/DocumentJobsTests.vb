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

    Private Shared Function Member(ByVal form As MainForm, ByVal name As String) As Object
        Dim field As FieldInfo = GetType(MainForm).GetField(name, Flags)
        If field IsNot Nothing Then Return field.GetValue(form)
        Return GetType(MainForm).GetProperty(name, Flags).GetValue(form)
    End Function

    Private Shared Function CallOn(ByVal form As MainForm, ByVal name As String, ParamArray args() As Object) As Object
        Dim method As MethodInfo = GetType(MainForm).GetMethods(Flags).First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length)
        Return method.Invoke(form, args)
    End Function

    Private Shared Sub Click(ByVal form As MainForm, ByVal item As String)
        CType(Member(form, item), ToolStripItem).PerformClick()
    End Sub

    Private Shared Function FileList(ByVal form As MainForm) As ListView
        Return CType(Member(form, "lvwOpenedFileList"), ListView)
    End Function

    Private Shared Function Editor(ByVal form As MainForm) As TXTextControl.TextControl
        Return CType(Member(form, "txControlEditor"), TXTextControl.TextControl)
    End Function

    ''' <summary>
    ''' Runs the job while a watcher answers every other window it opens with answer (on the UI
    ''' thread); the windows that close themselves (the add dialog) are left alone.
    ''' </summary>
    Private Shared Sub WithAnswers(ByVal job As Action, ByVal answer As Action(Of Form))
        Dim done As Boolean = False
        Dim seen As New HashSet(Of Form)
        Dim watcher As New Thread(Sub()
                                      Do Until done
                                          Thread.Sleep(100)
                                          For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                              If TypeOf open Is MainForm OrElse TypeOf open Is FileAddDialog OrElse seen.Contains(open) OrElse Not open.IsHandleCreated Then Continue For
                                              seen.Add(open)
                                              Dim target As Form = open
                                              open.BeginInvoke(New MethodInvoker(Sub() answer(target)))
                                          Next
                                      Loop
                                  End Sub)
        watcher.IsBackground = True
        watcher.Start()
        Try
            job()
        Finally
            done = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens the files by dropping them on the list, which takes File > Open's way once files are
    ''' chosen; any summary or reminder window is closed.
    ''' </summary>
    Private Shared Sub Open(ByVal form As MainForm, ByVal ParamArray files() As String)
        WithAnswers(Sub()
                        CallOn(form, "OnFileDragDrop", FileList(form), New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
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
        CallOn(form, "OnDisablePlaybackClick", Nothing, EventArgs.Empty)
        Assert.False(FileList(form).Items.ContainsKey(second))
        Assert.True(FileList(form).Items.ContainsKey(first))
        CallOn(form, "OnResetDocumentClick", Nothing, EventArgs.Empty)
        Assert.False(FileList(form).Items.ContainsKey(first))
    End Sub

End Class
