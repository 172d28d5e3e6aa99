Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Encodes the spoken audio to MP3 on a worker thread, started by the constructor. The parts are
''' joined in order with sox, the background music (when given) is mixed under the voice, and lame
''' encodes the result with the channel mode, quality preset, bit rate and frequency of the
''' Mp3property. Duration and position come from lame's progress through mediaPos. The end is
''' queued on mediaEvent and WM_GRAPHNOTIFY is handed to the main window, as a DirectShow graph
''' would post it.
''' </summary>
Public Class ConvertToMp3

    ''' <summary>
    ''' Event code queued when the MP3 has been written (EC_COMPLETE).
    ''' </summary>
    Public Const EC_COMPLETE As Integer = 1
    ''' <summary>
    ''' Event code queued when a step failed (EC_ERRORABORT).
    ''' </summary>
    Public Const EC_ERRORABORT As Integer = 3

    ''' <summary>
    ''' Duration and position of the encode in seconds, read by the form's progress timer.
    ''' Nothing after ReleaseComObjects.
    ''' </summary>
    Public mediaPos As DirectShowLib.IMediaPosition
    ''' <summary>
    ''' Queue of the encode's end event. Nothing after ReleaseComObjects.
    ''' </summary>
    Public mediaEvent As EncodeEvents

    Private ReadOnly _position As New EncodePosition()
    Private ReadOnly _window As MainForm
    Private ReadOnly _tempFiles As New List(Of String)
    Private _tool As Process
    Private _released As Boolean

    ''' <param name="sourceFile">The spoken WAV, encoded when parts is Nothing or empty.</param>
    ''' <param name="backgroundMusic">Music mixed under the voice, or empty for none.</param>
    ''' <param name="destinationFile">The MP3 to write.</param>
    ''' <param name="properties">Frequency, bit rate, channel mode and quality preset.</param>
    ''' <param name="parts">Spoken WAV parts, joined in order in place of sourceFile.</param>
    Public Sub New(ByVal sourceFile As String, ByVal backgroundMusic As String, ByVal destinationFile As String, ByVal properties As MainForm.Mp3property, ByVal parts As List(Of String))
        mediaPos = _position
        mediaEvent = New EncodeEvents()
        _window = Application.OpenForms.OfType(Of MainForm)().FirstOrDefault()
        ' The list is copied because the form clears its own list of parts when a run resets.
        Dim inputs As New List(Of String)
        If parts IsNot Nothing AndAlso parts.Count > 0 Then
            inputs.AddRange(parts)
        Else
            inputs.Add(sourceFile)
        End If
        Dim worker As New Thread(Sub() Encode(inputs, backgroundMusic, destinationFile, properties))
        worker.IsBackground = True
        worker.Start()
    End Sub

    ''' <summary>
    ''' Stops a running encode (the running tool is killed and waited for), deletes the temporary
    ''' files and drops mediaPos and mediaEvent. The MP3 written so far is left in place.
    ''' </summary>
    Public Sub ReleaseComObjects()
        SyncLock _tempFiles
            _released = True
            Try
                If _tool IsNot Nothing AndAlso Not _tool.HasExited Then
                    _tool.Kill()
                    _tool.WaitForExit()
                End If
            Catch ex As InvalidOperationException
            End Try
            For Each tempFile As String In _tempFiles
                Try
                    File.Delete(tempFile)
                Catch ex As IOException
                End Try
            Next
            _tempFiles.Clear()
        End SyncLock
        mediaPos = Nothing
        mediaEvent = Nothing
    End Sub

    Private Sub Encode(ByVal inputs As List(Of String), ByVal backgroundMusic As String, ByVal destinationFile As String, ByVal properties As MainForm.Mp3property)
        Dim result As Integer = EC_COMPLETE
        Try
            Dim voice As String = inputs(0)
            If inputs.Count > 1 Then
                voice = NewTempWave()
                RunTool("sox", String.Join(" ", inputs.Select(Function(part) Quote(part))) & " " & Quote(voice))
            End If
            _position.DurationSeconds = Double.Parse(RunTool("sox", "--i -D " & Quote(voice)), CultureInfo.InvariantCulture)
            If Not String.IsNullOrEmpty(backgroundMusic) Then
                voice = MixUnderVoice(voice, backgroundMusic)
            End If
            RunTool("lame", LameArguments(properties) & " " & Quote(voice) & " " & Quote(destinationFile))
        Catch ex As Exception
            result = EC_ERRORABORT
        End Try
        If _released Then Return
        mediaEvent.Add(result)
        Try
            If _window IsNot Nothing AndAlso _window.IsHandleCreated Then
                _window.BeginInvoke(New MethodInvoker(AddressOf DeliverGraphNotify))
            End If
        Catch ex As InvalidOperationException
            ' The window closed meanwhile.
        End Try
    End Sub

    ''' <summary>
    ''' Brings the music to the voice's rate and channels (MP3 music is decoded by lame first),
    ''' mixes it at AppState.SpeechSession.DefaultBackgroundMusicVolume percent under the voice at
    ''' full level and cuts the mix to the voice's length.
    ''' </summary>
    Private Function MixUnderVoice(ByVal voice As String, ByVal music As String) As String
        If Path.GetExtension(music).Equals(".mp3", StringComparison.OrdinalIgnoreCase) Then
            Dim decoded As String = NewTempWave()
            RunTool("lame", "--decode " & Quote(music) & " " & Quote(decoded))
            music = decoded
        End If
        Dim fitted As String = NewTempWave()
        RunTool("sox", Quote(music) & " -r " & RunTool("sox", "--i -r " & Quote(voice)) & " -c " & RunTool("sox", "--i -c " & Quote(voice)) & " " & Quote(fitted))
        Dim mixed As String = NewTempWave()
        Dim level As Double = CDbl(AppState.SpeechSession.DefaultBackgroundMusicVolume) / 100
        RunTool("sox", "-m -v 1 " & Quote(voice) & " -v " & level.ToString(CultureInfo.InvariantCulture) & " " & Quote(fitted) & " " & Quote(mixed) & " trim 0 " & _position.DurationSeconds.ToString(CultureInfo.InvariantCulture))
        Return mixed
    End Function

    ''' <summary>
    ''' lame switches: the channel mode, the preset as lame's algorithm quality (CD as lame's cd
    ''' preset, which sets its own bit rate), then the bit rate in kbps and the output frequency
    ''' when given.
    ''' </summary>
    Private Shared Function LameArguments(ByVal properties As MainForm.Mp3property) As String
        Dim arguments As String = "--nohist --disptime 0.25"
        Select Case properties.channelMode
            Case DSMP3Encoder.MP3_MODE.MONO
                arguments &= " -m m"
            Case DSMP3Encoder.MP3_MODE.STEREO
                arguments &= " -m s"
            Case DSMP3Encoder.MP3_MODE.JOINT_STEREO
                arguments &= " -m j"
        End Select
        Select Case properties.preset
            Case DSMP3Encoder.MP3_QUALITY_PRESET.LQP_NORMAL_QUALITY
                arguments &= " -q 5"
            Case DSMP3Encoder.MP3_QUALITY_PRESET.LQP_HIGH_QUALITY
                arguments &= " -q 2"
            Case DSMP3Encoder.MP3_QUALITY_PRESET.LQP_VERYHIGH_QUALITY
                arguments &= " -q 0"
            Case DSMP3Encoder.MP3_QUALITY_PRESET.LQP_CD
                arguments &= " --preset cd"
        End Select
        If properties.bitRate > 0 Then arguments &= " -b " & properties.bitRate
        If properties.frequency > 0 Then arguments &= " --resample " & properties.frequency
        Return arguments
    End Function

    ''' <summary>
    ''' Runs a tool and returns its trimmed output. Its error output is read line by line (lame
    ''' ends its progress lines with a carriage return) and lame's "frame/frames (" progress moves
    ''' the position. A failing exit code throws.
    ''' </summary>
    Private Function RunTool(ByVal fileName As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(fileName, arguments)
        info.UseShellExecute = False
        info.CreateNoWindow = True
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Dim tool As Process
        SyncLock _tempFiles
            If _released Then Throw New OperationCanceledException()
            tool = Process.Start(info)
            _tool = tool
        End SyncLock
        Dim outputTask As Task(Of String) = tool.StandardOutput.ReadToEndAsync()
        Dim line As New StringBuilder()
        Dim buffer(255) As Char
        Dim count As Integer = tool.StandardError.Read(buffer, 0, buffer.Length)
        Do While count > 0
            For index As Integer = 0 To count - 1
                If buffer(index) = ControlChars.Cr OrElse buffer(index) = ControlChars.Lf Then
                    ReadProgress(line.ToString())
                    line.Clear()
                Else
                    line.Append(buffer(index))
                End If
            Next
            count = tool.StandardError.Read(buffer, 0, buffer.Length)
        Loop
        tool.WaitForExit()
        If tool.ExitCode <> 0 Then Throw New InvalidOperationException(fileName & " " & arguments)
        Return outputTask.Result.Trim()
    End Function

    Private Sub ReadProgress(ByVal line As String)
        Dim progress As Match = Regex.Match(line, "^\s*(\d+)/(\d+)\s+\(")
        If progress.Success AndAlso CInt(progress.Groups(2).Value) > 0 Then
            _position.PositionSeconds = _position.DurationSeconds * CInt(progress.Groups(1).Value) / CInt(progress.Groups(2).Value)
        End If
    End Sub

    Private Function NewTempWave() As String
        Dim tempFile As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".wav")
        SyncLock _tempFiles
            _tempFiles.Add(tempFile)
        End SyncLock
        Return tempFile
    End Function

    Private Shared Function Quote(ByVal filePath As String) As String
        Return """" & filePath & """"
    End Function

    ''' <summary>
    ''' Hands WM_GRAPHNOTIFY to the main window's WndProc on the UI thread, where DirectShow posts
    ''' it to the notify window.
    ''' </summary>
    Private Sub DeliverGraphNotify()
        Dim message As Message = Message.Create(_window.Handle, MainForm.WM_GRAPHNOTIFY, IntPtr.Zero, IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(_window, New Object() {message})
    End Sub

    ''' <summary>
    ''' The encode's duration and position in seconds, in the shape of a DirectShow media
    ''' position. Both calls return S_OK (0).
    ''' </summary>
    Public Class EncodePosition
        Implements DirectShowLib.IMediaPosition

        Friend DurationSeconds As Double
        Friend PositionSeconds As Double

        Public Function get_Duration(ByRef plength As Double) As Integer Implements DirectShowLib.IMediaPosition.get_Duration
            plength = DurationSeconds
            Return 0
        End Function

        Public Function get_CurrentPosition(ByRef pllTime As Double) As Integer Implements DirectShowLib.IMediaPosition.get_CurrentPosition
            pllTime = PositionSeconds
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' The encode's event queue in the shape of a DirectShow media event: GetEvent returns S_OK (0)
    ''' with the next code (EC_COMPLETE or EC_ERRORABORT), or E_ABORT when none is queued.
    ''' </summary>
    Public Class EncodeEvents
        Private Const E_ABORT As Integer = &H80004004
        Private ReadOnly _codes As New Queue(Of Integer)

        Friend Sub Add(ByVal eventCode As Integer)
            SyncLock _codes
                _codes.Enqueue(eventCode)
            End SyncLock
        End Sub

        Public Function GetEvent(ByRef lEventCode As Integer, ByRef lParam1 As IntPtr, ByRef lParam2 As IntPtr, ByVal msTimeout As Integer) As Integer
            lParam1 = IntPtr.Zero
            lParam2 = IntPtr.Zero
            SyncLock _codes
                If _codes.Count = 0 Then Return E_ABORT
                lEventCode = _codes.Dequeue()
            End SyncLock
            Return 0
        End Function

        Public Function FreeEventParams(ByVal lEventCode As Integer, ByVal lParam1 As IntPtr, ByVal lParam2 As IntPtr) As Integer
            Return 0
        End Function
    End Class

End Class
