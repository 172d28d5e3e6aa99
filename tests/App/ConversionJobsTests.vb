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

    Public Sub New()
        Directory.CreateDirectory(_folder)
        Dim ready As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 _form = New MainForm()
                                 ' The window is shown without its start-up (which reads the
                                 ' test runner's command line), so that the dialogs find it.
                                 RemoveHandler _form.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), _form, "OnFormLoad"), EventHandler)
                                 RemoveHandler _form.Shown, CType([Delegate].CreateDelegate(GetType(EventHandler), _form, "OnMainFormLoad"), EventHandler)
                                 RemoveHandler _form.Shown, CType([Delegate].CreateDelegate(GetType(EventHandler), _form, "OnReminderLaunchShown"), EventHandler)
                                 _form.Show()
                                 ready.Set()
                                 Application.Run()
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        ready.WaitOne()
        Dim answerer As New Thread(AddressOf Answer) With {.IsBackground = True}
        answerer.Start()
        Run("LoadVoices")
        Run("OnNewClick", Nothing, EventArgs.Empty)
        _form.Invoke(New MethodInvoker(Sub() CType(_form.Controls.Find("lvwOpenedFileList", True)(0), ListView).Items(0).Selected = True))
        ' The selected entry loads when the window is idle; the text is typed after that.
        Thread.Sleep(500)
        _form.Invoke(New MethodInvoker(Sub() _form.settings.destDir = Path.Combine(_folder, "out")))
        Type(Short_)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _stopped = True
        _form.Invoke(New MethodInvoker(Sub() Application.ExitThread()))
        Directory.Delete(_folder, True)
    End Sub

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
            For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If open Is _form OrElse Not open.IsHandleCreated Then Continue For
                Try
                    open.Invoke(New MethodInvoker(Sub()
                                                      If Not open.Visible Then Return
                                                      If answered.Add(open) Then _seen.Add(open.GetType().Name)
                                                      Select Case open.GetType().Name
                                                          Case "AudioDialog"
                                                              CType(open.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                          Case "RenameFile"
                                                              open.Controls.Find("tbxName", True)(0).Text = _renameTo
                                                              CType(open.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                          Case "CustomMessageBox"
                                                              If Buttons(open).Any(Function(b) b.DialogResult = _overwrite) Then Buttons(open).First(Function(b) b.DialogResult = _overwrite).PerformClick() Else Buttons(open).First().PerformClick()
                                                          Case "FileAddDialog"
                                                          Case "StopConversionProcess"
                                                              Buttons(open).First(Function(b) b.DialogResult = DialogResult.Yes).PerformClick()
                                                          Case Else
                                                              Dim later As Button = Buttons(open).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Retry)
                                                              If later IsNot Nothing Then later.PerformClick() Else open.Close()
                                                      End Select
                                                  End Sub))
                Catch ex As ObjectDisposedException
                End Try
            Next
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
        Run("OnPlaySecondaryClick", Nothing, EventArgs.Empty)
        WaitFor(Output(25360))
        Dim first As Long() = WaveSizes(Output(25360))
        Assert.Equal(first(2), first(0))
        Assert.Equal(first(2), first(1))
        Type(String.Join(" ", Enumerable.Repeat(Short_, 4)))
        Run("OnPlaySecondaryClick", Nothing, EventArgs.Empty)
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
        Run("OnPlayPrimaryClick", Nothing, EventArgs.Empty)
        Dim mp3 As String = Output(25330)
        WaitFor(mp3)
        Dim decode As New ProcessStartInfo("lame", String.Format("--decode ""{0}"" ""{0}.wav""", mp3)) With {.UseShellExecute = False, .RedirectStandardError = True}
        Using lame As Process = Process.Start(decode)
            lame.StandardError.ReadToEnd()
            lame.WaitForExit()
            Assert.Equal(0, lame.ExitCode)
        End Using
        Assert.True(WaveSizes(mp3 & ".wav")(2) > 20000)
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
        Run("OnPlaySecondaryClick", Nothing, EventArgs.Empty)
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
        Run("OnStopClick3", Nothing, EventArgs.Empty)
        WaitFor(Output(25360))
        Dim list As ListView = CType(_form.Controls.Find("lvwOpenedFileList", True)(0), ListView)
        Assert.Equal(Path.GetFileName(Output(25360)), CStr(_form.Invoke(Function() list.Items(0).SubItems(4).Text)))
        Run("OnPlayConvertedFileClick", Nothing, EventArgs.Empty)
        Assert.Contains("Media_Player", _seen)
    End Sub

End Class
