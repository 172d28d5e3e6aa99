Imports System.Reflection
Imports System.Threading

''' <summary>
''' The conversion jobs of the main window, run through its own handlers on a window of its own
''' thread, with an untitled document whose text the test types. The dialogs a job opens are
''' answered as a user would: the purchase reminder with Remind Me Later, the audio dialog with OK.
''' Output names are the code's own (destination folder and string-table names).
''' </summary>
Public Class ConversionJobsTests
    Implements IDisposable

    Private Const Short_ As String = "Hello world. This is a short test."
    Private _form As MainForm
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "conv" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _seen As New List(Of String)
    Private _overwrite As DialogResult = DialogResult.Yes
    Private _renameTo As String = ""
    Private _stopped As Boolean
    Private _playable As Boolean
    Private _ui As Thread
    Private _answerer As Thread

    Public Sub New()
        Directory.CreateDirectory(_folder)
        Dim ready As New ManualResetEvent(False)
        _ui = New Thread(Sub()
                             _form = New MainForm()
                             ' The window is shown without its start-up (which reads the
                             ' test runner's command line), so that the dialogs find it.
                             RemoveHandler _form.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), _form, "OnFormLoad"), EventHandler)
                             RemoveHandler _form.Shown, CType([Delegate].CreateDelegate(GetType(EventHandler), _form, "OnMainFormShown"), EventHandler)
                             RemoveHandler _form.Shown, CType([Delegate].CreateDelegate(GetType(EventHandler), _form, "OnReminderLaunchShown"), EventHandler)
                             _form.Show()
                             ready.Set()
                             ' A loop of its own, which ends with the window: under Mono the quit
                             ' of Application.ExitThread reaches only the first window thread.
                             PumpUntil(Function() _form.IsDisposed, 3600)
                         End Sub)
        _ui.SetApartmentState(ApartmentState.STA)
        _ui.IsBackground = True
        _ui.Start()
        ready.WaitOne()
        _answerer = New Thread(AddressOf Answer) With {.IsBackground = True}
        _answerer.Start()
        Run("LoadVoices")
        Run("OnNewClick", Nothing, EventArgs.Empty)
        _form.Invoke(New MethodInvoker(Sub() CType(_form.Controls.Find("lvwOpenedFileList", True)(0), ListView).Items(0).Selected = True))
        ' The selected entry loads when the window is idle; the text is typed after that.
        Thread.Sleep(500)
        _form.Invoke(New MethodInvoker(Sub() _form.settings.destDir = Path.Combine(_folder, "out")))
        Type(Short_)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The answerer, then the window and its thread end before the next test makes its own:
        ' two threads running windows at once race inside Mono's X11 driver.
        _stopped = True
        _answerer.Join(10000)
        _form.Invoke(New MethodInvoker(AddressOf _form.Dispose))
        _ui.Join(10000)
        Directory.Delete(_folder, True)
    End Sub

    ''' <summary>
    ''' A part of the window the designer declares (menu item, status-bar part).
    ''' </summary>
    Private Function Designed(ByVal name As String) As Object
        Return _form.Invoke(Function() GetType(MainForm).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(_form))
    End Function

    Private Function Field(ByVal name As String) As Object
        Return _form.Invoke(Function() GetType(MainForm).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(_form))
    End Function

    Private Sub Run(ByVal name As String, ParamArray args() As Object)
        _form.Invoke(New MethodInvoker(Sub() GetType(MainForm).GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic).First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length).Invoke(_form, args)))
    End Sub

    Private Sub Type(ByVal text As String)
        _form.Invoke(New MethodInvoker(Sub() _form.Controls.Find("txControlEditor", True)(0).Text = text))
    End Sub

    ''' <summary>
    ''' The output of an untitled document: the destination folder followed by the name the code
    ''' gives it (string 25360 for WAV, 25330 for MP3).
    ''' </summary>
    Private Function Output(ByVal key As Integer) As String
        Return Path.Combine(_folder, "out") & ResourceStrings.StringLookup.GetString(key)
    End Function

    ''' <summary>
    ''' Waits until the file exists and the window is idle again (nothing spoken, joined or encoded).
    ''' </summary>
    Private Sub WaitFor(ByVal file As String)
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do
            Thread.Sleep(200)
        Loop Until Date.Now > deadline OrElse (IO.File.Exists(file) AndAlso Not CBool(Field("start")) AndAlso Not CBool(Field("_isJoining")) AndAlso Field("_mp3Converter") Is Nothing)
        Assert.True(IO.File.Exists(file), file & ": " & String.Join("; ", _seen) & " " & String.Join(", ", Directory.GetFiles(_folder, "*", SearchOption.AllDirectories)))
    End Sub

    Private Shared Function Buttons(ByVal control As Control) As IEnumerable(Of Button)
        Return control.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is Button, {CType(c, Button)}, Buttons(c)))
    End Function

    ''' <summary>
    ''' Answers each dialog, as the test has set up, until it closes.
    ''' </summary>
    Private Sub Answer()
        Dim answered As New HashSet(Of Form)
        Do Until _stopped
            Thread.Sleep(100)
            ' The list of open forms is read on the window's thread, which changes it; a dialog
            ' that closes (or the window itself) meanwhile is passed over.
            Try
                For Each open As Form In CType(_form.Invoke(Function() Application.OpenForms.Cast(Of Form)().ToList()), List(Of Form))
                    If open Is _form OrElse Not open.IsHandleCreated Then Continue For
                    open.Invoke(New MethodInvoker(Sub()
                                                          If Not open.Visible Then Return
                                                          If answered.Add(open) Then _seen.Add(open.GetType().Name)
                                                          Select Case open.GetType().Name
                                                              Case "AudioDialog"
                                                                  CType(open.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                              Case "RenameFile"
                                                                  If _renameTo Is Nothing Then
                                                                      open.Close()
                                                                  Else
                                                                      open.Controls.Find("tbxName", True)(0).Text = _renameTo
                                                                      CType(open.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                                  End If
                                                              Case "CustomMessageBox"
                                                                  If Buttons(open).Any(Function(b) b.DialogResult = _overwrite) Then Buttons(open).First(Function(b) b.DialogResult = _overwrite).PerformClick() Else Buttons(open).First().PerformClick()
                                                              Case "FileAddDialog"
                                                              Case "StopConversionProcess"
                                                                  Buttons(open).First(Function(b) b.DialogResult = DialogResult.Yes).PerformClick()
                                                              Case "Media_Player"
                                                                  _playable = CType(open.Controls.Find("btnPlay", True)(0), Button).Enabled
                                                                  open.Close()
                                                              Case Else
                                                                  Dim later As Button = Buttons(open).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Retry)
                                                                  If later IsNot Nothing Then later.PerformClick() Else open.Close()
                                                          End Select
                                                      End Sub))
                Next
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' The RIFF and data sizes of a WAV file, and the file's length.
    ''' </summary>
    Private Shared Function WaveSizes(ByVal file As String) As Long()
        Dim bytes As Byte() = IO.File.ReadAllBytes(file)
        Return {BitConverter.ToInt32(bytes, 4) + 8, BitConverter.ToInt32(bytes, 40) + 44, bytes.Length}
    End Function

    ''' <summary>
    ''' File > Convert to Audio > WAV writes a WAV whose header matches its data; converting a
    ''' longer text again (the overwrite prompt answered Yes) gives a longer file.
    ''' </summary>
    <Fact>
    Public Sub ConvertToWavWritesTheSpokenText()
        Run("OnConvertToWavClick", Nothing, EventArgs.Empty)
        WaitFor(Output(25360))
        Dim first As Long() = WaveSizes(Output(25360))
        Assert.Equal(first(2), first(0))
        Assert.Equal(first(2), first(1))
        Type(String.Join(" ", Enumerable.Repeat(Short_, 4)))
        Run("OnConvertToWavClick", Nothing, EventArgs.Empty)
        Thread.Sleep(500)
        WaitFor(Output(25360))
        Dim second As Long() = WaveSizes(Output(25360))
        Assert.Equal(second(2), second(1))
        Assert.True(second(2) > first(2) * 2)
        Assert.Contains("CustomMessageBox", _seen)
    End Sub

    ''' <summary>
    ''' File > Convert to Audio > MP3 writes an MP3 of the spoken text that lame decodes.
    ''' </summary>
    <Fact>
    Public Sub ConvertToMp3WritesAnMp3ThatLameDecodes()
        Run("OnConvertToMp3Click", Nothing, EventArgs.Empty)
        WaitFor(Output(25330))
        Assert.True(WaveSizes(Decoded(Output(25330)))(2) > 20000)
    End Sub

    ''' <summary>
    ''' Runs a tool (lame, sox) and checks that it succeeded.
    ''' </summary>
    Private Shared Sub Tool(ByVal fileName As String, ByVal arguments As String)
        Using started As Process = Process.Start(New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False, .RedirectStandardError = True})
            started.StandardError.ReadToEnd()
            started.WaitForExit()
            Assert.Equal(0, started.ExitCode)
        End Using
    End Sub

    ''' <summary>
    ''' The MP3 decoded by lame into a WAV beside it.
    ''' </summary>
    Private Shared Function Decoded(ByVal mp3 As String) As String
        Tool("lame", String.Format("--decode ""{0}"" ""{0}.wav""", mp3))
        Return mp3 & ".wav"
    End Function

    ''' <summary>
    ''' The root mean square of the 16-bit samples of a WAV.
    ''' </summary>
    Private Shared Function Loudness(ByVal file As String) As Double
        Dim bytes As Byte() = IO.File.ReadAllBytes(file)
        Dim sum As Double
        For index As Integer = 44 To bytes.Length - 2 Step 2
            sum += CDbl(BitConverter.ToInt16(bytes, index)) ^ 2
        Next
        Return Math.Sqrt(sum / ((bytes.Length - 44) \ 2))
    End Function

    ''' <summary>
    ''' With background music chosen (the settings the audio dialog opens with and keeps on OK), the
    ''' MP3 carries the music under the speech: it is as long as without it and louder.
    ''' </summary>
    <Fact>
    Public Sub ConvertToMp3MixesTheBackgroundMusicUnderTheSpeech()
        Run("OnConvertToMp3Click", Nothing, EventArgs.Empty)
        WaitFor(Output(25330))
        Dim plain As String = Decoded(Output(25330))
        Dim plainLength As Long = WaveSizes(plain)(2)
        Dim plainLoudness As Double = Loudness(plain)
        Dim music As String = Path.Combine(_folder, "music.wav")
        Tool("sox", "-n -r 22050 -c 1 """ & music & """ synth 60 sine 440")
        _form.Invoke(New MethodInvoker(Sub()
                                           _form.settings.shouldBackMusic = True
                                           _form.settings.backMusicPath = music
                                       End Sub))
        Run("OnConvertToMp3Click", Nothing, EventArgs.Empty)
        Thread.Sleep(500)
        WaitFor(Output(25330))
        Dim mixed As String = Decoded(Output(25330))
        Assert.InRange(WaveSizes(mixed)(2), plainLength - 8192, plainLength + 8192)
        Assert.True(Loudness(mixed) > plainLoudness * 1.5, Loudness(mixed) & " / " & plainLoudness)
    End Sub

    ''' <summary>
    ''' The unregistered limit holds for a conversion: past the first 200 words nothing more is
    ''' spoken, so twice the text gives the same WAV.
    ''' </summary>
    <Fact>
    Public Sub UnregisteredConversionStopsAfter200Words()
        Type(String.Join(" ", Enumerable.Repeat("word", 300)))
        Run("OnConvertToWavClick", Nothing, EventArgs.Empty)
        WaitFor(Output(25360))
        Dim first As Long = WaveSizes(Output(25360))(2)
        Type(String.Join(" ", Enumerable.Repeat("word", 600)))
        Run("OnConvertToWavClick", Nothing, EventArgs.Empty)
        Thread.Sleep(500)
        WaitFor(Output(25360))
        Assert.Equal(first, WaveSizes(Output(25360))(2))
    End Sub

    ''' <summary>
    ''' With the target already there, the overwrite prompt answered No and the rename prompt given
    ''' a new name, the WAV is written under that name and carries the voice and the year as tags.
    ''' </summary>
    <Fact>
    Public Sub ConvertToARenamedFileWritesTheTags()
        File.WriteAllText(Output(25360), "")
        _overwrite = DialogResult.No
        _renameTo = "speech.wav"
        Run("OnConvertToWavClick", Nothing, EventArgs.Empty)
        Dim wave As String = Path.Combine(_folder, "speech.wav")
        WaitFor(wave)
        Assert.True(WaveSizes(wave)(1) > 20000)
        Using tagged As TagLib.File = TagLib.File.Create(wave)
            Assert.Equal(ResourceStrings.StringLookup.GetString(24374) & _form.settings.voice, tagged.Tag.Performers(0))
            Assert.Equal(CUInt(Date.Now.Year), tagged.Tag.Year)
        End Using
        Assert.Equal(0L, New FileInfo(Output(25360)).Length)
    End Sub

    ''' <summary>
    ''' The toolbar's Convert to Audio converts the document with the format of the settings; the
    ''' list's converted-file column then names the file, which the list's Play opens in the media
    ''' player.
    ''' </summary>
    <Fact>
    Public Sub ToolbarConvertThenPlayOpensTheConvertedFile()
        _form.Invoke(New MethodInvoker(Sub() _form.settings.outputFormat = "wav"))
        Run("OnConvertToAudioToolClick", Nothing, EventArgs.Empty)
        WaitFor(Output(25360))
        Dim list As ListView = CType(_form.Controls.Find("lvwOpenedFileList", True)(0), ListView)
        Assert.Equal(Path.GetFileName(Output(25360)), CStr(_form.Invoke(Function() list.Items(0).SubItems(4).Text)))
        Run("OnPlayConvertedFileClick", Nothing, EventArgs.Empty)
        Assert.Contains("Media_Player", _seen)
    End Sub

    ''' <summary>
    ''' The toolbar's Convert to Audio on an opened file whose title has no extension string writes
    ''' the file under the whole title; a click that converts nothing (not over the file, and the
    ''' new name cancelled) leaves the button on.
    ''' </summary>
    <Fact>
    Public Sub ToolbarConvertOfATitleWithoutExtensionAndOfNothing()
        Dim file As String = Path.Combine(_folder, "plain.txt")
        IO.File.WriteAllText(file, Short_)
        OpenFiles({file})
        Dim list As ListView = CType(_form.Controls.Find("lvwOpenedFileList", True)(0), ListView)
        _form.Invoke(New MethodInvoker(Sub()
                                           _form.settings.outputFormat = "wav"
                                           list.Items(file).Selected = True
                                       End Sub))
        Thread.Sleep(500)
        Run("OnConvertToAudioToolClick", Nothing, EventArgs.Empty)
        WaitFor(Path.Combine(_folder, "out") & ResourceStrings.StringLookup.GetString(10218) & "plain.txt" & ResourceStrings.StringLookup.GetString(358) & "wav")
        _overwrite = DialogResult.No
        _renameTo = Nothing
        Run("OnConvertToAudioToolClick", Nothing, EventArgs.Empty)
        Assert.Contains("RenameFile", _seen)
        Assert.True(CBool(_form.Invoke(Function() CType(Designed("tstrpbConvertToAudio"), ToolStripItem).Enabled)))
    End Sub

    ''' <summary>
    ''' Opens text files by dropping them on the list (File > Open's way once they are chosen) and
    ''' returns their paths. Each is named, like the code's own outputs, with the extension string
    ''' in its title; its type column is given the text-file type the add writes for a .txt
    ''' (with the token table no real extension matches it).
    ''' </summary>
    Private Function OpenTexts(ByVal ParamArray texts() As String) As String()
        Dim files As String() = texts.Select(Function(t, i) Path.Combine(_folder, "f" & i & ResourceStrings.StringLookup.GetString(358) & ".txt")).ToArray()
        For i As Integer = 0 To files.Length - 1
            File.WriteAllText(files(i), texts(i))
        Next
        OpenFiles(files)
        Return files
    End Function

    ''' <summary>
    ''' Drops the files on the list and waits until they are listed; each gets the text-file type.
    ''' </summary>
    Private Sub OpenFiles(ByVal files As String())
        Dim list As ListView = CType(_form.Controls.Find("lvwOpenedFileList", True)(0), ListView)
        Run("OnFileDragDrop", list, New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Dim deadline As Date = Date.Now.AddSeconds(20)
        Do
            Thread.Sleep(100)
        Loop Until (CBool(_form.Invoke(Function() files.All(Function(f) list.Items.ContainsKey(f)))) AndAlso Not CType(Field("_fileAddWorker"), Thread).IsAlive) OrElse Date.Now > deadline
        _form.Invoke(New MethodInvoker(Sub()
                                           For Each item As ListViewItem In list.Items
                                               If files.Contains(item.Name) Then item.SubItems.Insert(2, New ListViewItem.ListViewSubItem(item, ResourceStrings.StringLookup.GetString(24426)))
                                           Next
                                       End Sub))
    End Sub

    ''' <summary>
    ''' The output a batch gives the file: destination, the title up to its extension string, and
    ''' the format.
    ''' </summary>
    Private Function BatchOutput(ByVal file As String, ByVal format As String) As String
        Return Path.Combine(_folder, "out") & ResourceStrings.StringLookup.GetString(10218) & Path.GetFileName(file).Replace(".txt", "") & format
    End Function

    ''' <summary>
    ''' File > Convert All to Audio > WAV converts every open file, one WAV each, after one audio
    ''' dialog; the longer text gives the longer file.
    ''' </summary>
    <Fact>
    Public Sub ConvertAllOpenFilesToWavWritesEachFile()
        Dim files As String() = OpenTexts(Short_, String.Join(" ", Enumerable.Repeat(Short_, 4)))
        Run("OnConvertAllToWavClick", Nothing, EventArgs.Empty)
        WaitFor(BatchOutput(files(1), "wav"))
        Dim first As Long() = WaveSizes(BatchOutput(files(0), "wav"))
        Dim second As Long() = WaveSizes(BatchOutput(files(1), "wav"))
        Assert.Equal(first(2), first(1))
        Assert.Equal(second(2), second(1))
        Assert.True(second(2) > first(2) * 2)
        Assert.Equal(1, _seen.Where(Function(name) name = "AudioDialog").Count())
    End Sub

    ''' <summary>
    ''' Speak > Convert Selected Files converts only the checked files, in the format of the settings
    ''' (MP3 here).
    ''' </summary>
    <Fact>
    Public Sub ConvertCheckedFilesToMp3SkipsTheUnchecked()
        Dim files As String() = OpenTexts(Short_, Short_)
        Dim list As ListView = CType(_form.Controls.Find("lvwOpenedFileList", True)(0), ListView)
        _form.Invoke(New MethodInvoker(Sub()
                                           _form.settings.outputFormat = ResourceStrings.StringLookup.GetString(9958)
                                           For Each item As ListViewItem In list.Items
                                               item.Checked = item.Name = files(1)
                                           Next
                                       End Sub))
        Run("ConvertSelectedFilesClick", Nothing, EventArgs.Empty)
        WaitFor(BatchOutput(files(1), ResourceStrings.StringLookup.GetString(9958)))
        Assert.False(File.Exists(BatchOutput(files(0), ResourceStrings.StringLookup.GetString(9958))))
    End Sub

    ''' <summary>
    ''' A batch whose target is there already writes the file under the next numbered name
    ''' (RenameFileName) and leaves the old one alone. The name is joined with the separator
    ''' string, so under the token table it lands beside the destination folder.
    ''' </summary>
    <Fact>
    Public Sub ConvertCheckedFileOverAnExistingOneTakesTheNextNumber()
        Dim files As String() = OpenTexts(Short_)
        Dim target As String = BatchOutput(files(0), "wav")
        Dim renamed As String = Path.GetDirectoryName(target) & ResourceStrings.StringLookup.GetString(10218) & Path.GetFileName(target) & "(1)"
        File.WriteAllText(target, "")
        Dim list As ListView = CType(_form.Controls.Find("lvwOpenedFileList", True)(0), ListView)
        _form.Invoke(New MethodInvoker(Sub()
                                           _form.settings.outputFormat = "wav"
                                           For Each item As ListViewItem In list.Items
                                               item.Checked = item.Name = files(0)
                                           Next
                                       End Sub))
        Try
            Run("ConvertSelectedFilesClick", Nothing, EventArgs.Empty)
            WaitFor(renamed)
            Assert.True(WaveSizes(renamed)(1) > 20000)
            Assert.Equal(0L, New FileInfo(target).Length)
        Finally
            File.Delete(renamed)
        End Try
    End Sub

    ''' <summary>
    ''' Speak > Stop during a conversion asks through StopConversionProcess; Yes stops it, leaves
    ''' no output and the window idle. In a session an unregistered start leaves initializing, the
    ''' next conversion writes its file.
    ''' </summary>
    <Fact>
    Public Sub StopDuringAConversionLeavesNoOutputAndTheNextConverts()
        _form.Invoke(New MethodInvoker(Sub() GetType(MainForm).GetField("_isInitializing", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(_form, True)))
        Type(String.Join(" ", Enumerable.Repeat(Short_, 200)))
        ' The stand-in converts in well under a second; a try whose conversion ended before the
        ' prompt was answered proves nothing and is repeated.
        Dim stoppedWhileConverting As Boolean
        For attempt As Integer = 1 To 3
            If File.Exists(Output(25360)) Then File.Delete(Output(25360))
            Dim asked As Boolean
            _form.Invoke(New MethodInvoker(Sub()
                                               GetType(MainForm).GetMethod("OnConvertToWavClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(_form, {Nothing, EventArgs.Empty})
                                               Dim answer As New System.Windows.Forms.Timer With {.Interval = 1, .Enabled = True}
                                               AddHandler answer.Tick, Sub()
                                                                           Dim prompt As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "StopConversionProcess" AndAlso f.Visible)
                                                                           If prompt Is Nothing Then Return
                                                                           answer.Dispose()
                                                                           asked = True
                                                                           stoppedWhileConverting = CBool(Field("start"))
                                                                           prompt.DialogResult = DialogResult.Yes
                                                                       End Sub
                                               GetType(MainForm).GetMethod("StopClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(_form, {Nothing, EventArgs.Empty})
                                           End Sub))
            Dim deadline As Date = Date.Now.AddSeconds(10)
            Do
                Thread.Sleep(100)
            Loop Until Not CBool(Field("start")) AndAlso Not CBool(Field("_isJoining")) OrElse Date.Now > deadline
            Assert.True(asked)
            Assert.False(CBool(Field("start")))
            If stoppedWhileConverting Then Exit For
        Next
        Assert.True(stoppedWhileConverting)
        Assert.False(File.Exists(Output(25360)))
        Type(Short_)
        Run("OnConvertToWavClick", Nothing, EventArgs.Empty)
        WaitFor(Output(25360))
    End Sub

    ''' <summary>
    ''' A new document converted while its entry (bold, current) is not selected, as File > New or
    ''' File > Close All (which ends in a new document) leave it, plays from the list's context menu
    ''' (the right-click that opens the menu selects the entry).
    ''' </summary>
    <Fact>
    Public Sub ConvertedNewDocumentPlaysFromTheList()
        Type("")
        Run("OnCloseAllMenuClick", Nothing, EventArgs.Empty)
        Type(Short_)
        Run("OnConvertToWavClick", Nothing, EventArgs.Empty)
        WaitFor(Output(25360))
        Dim list As ListView = CType(_form.Controls.Find("lvwOpenedFileList", True)(0), ListView)
        _form.Invoke(New MethodInvoker(Sub() list.Items(CInt(Field("_currentFileIndex"))).Selected = True))
        Run("OnPlayConvertedFileClick", Nothing, EventArgs.Empty)
        Assert.Contains("Media_Player", _seen)
    End Sub

    ''' <summary>
    ''' File > Play Audio lists the converted files when the File menu opens; a click opens the
    ''' media player on it, which reads the file under its default name and can play it.
    ''' </summary>
    <Fact>
    Public Sub PlayAudioMenuOpensTheConvertedFile()
        Run("OnConvertToWavClick", Nothing, EventArgs.Empty)
        WaitFor(Output(25360))
        Run("OnFileMenuOpened", Nothing, EventArgs.Empty)
        Dim menu As ToolStripMenuItem = CType(Designed("mnuPlayAudio"), ToolStripMenuItem)
        Dim entry As ToolStripItem = CType(_form.Invoke(Function() menu.DropDown.Items.Cast(Of ToolStripItem)().FirstOrDefault(Function(i) i.Text = Output(25360))), ToolStripItem)
        Assert.NotNull(entry)
        Run("OnAudioFileItemClicked", menu.DropDown, New ToolStripItemClickedEventArgs(entry))
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do
            Thread.Sleep(100)
        Loop Until _seen.Contains("Media_Player") OrElse Date.Now > deadline
        Assert.Contains("Media_Player", _seen)
        Assert.True(_playable)
    End Sub

    ''' <summary>
    ''' During an MP3 conversion the status bar's progress bar and counter move on together, and
    ''' end full.
    ''' </summary>
    <Fact>
    Public Sub ProgressBarAndCounterFollowTheConversion()
        Type(String.Join(" ", Enumerable.Repeat(Short_, 200)))
        Dim bar As ToolStripProgressBar = CType(Designed("pbarProgress"), ToolStripProgressBar)
        Dim counter As ToolStripItem = CType(Designed("lblCounter"), ToolStripItem)
        Dim seen As New List(Of String)
        _form.BeginInvoke(New MethodInvoker(Sub() GetType(MainForm).GetMethod("OnConvertToMp3Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(_form, {Nothing, EventArgs.Empty})))
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do
            Thread.Sleep(20)
            seen.Add(CStr(_form.Invoke(Function() bar.Value & "/" & counter.Text)))
        Loop Until File.Exists(Output(25330)) AndAlso Field("_mp3Converter") Is Nothing AndAlso Not CBool(Field("start")) OrElse Date.Now > deadline
        seen.Add(CStr(_form.Invoke(Function() bar.Value & "/" & counter.Text)))
        Dim shown As List(Of Integer) = seen.Where(Function(v) v.EndsWith("%")).Select(Function(v) CInt(v.Split("/"c)(0))).ToList()
        Assert.All(seen.Where(Function(v) v.EndsWith("%")), Sub(v) Assert.Equal(v.Split("/"c)(0) & "%", v.Split("/"c)(1)))
        Assert.Contains(shown, Function(v) v > 75 AndAlso v < 100)
        Assert.Equal(shown.OrderBy(Function(v) v), shown)
        Assert.Equal("100/100%", seen.Last())
    End Sub

End Class
