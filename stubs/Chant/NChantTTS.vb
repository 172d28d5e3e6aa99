' Stands in for the Chant SpeechKit speech engine (NChantTTS and its voice and event classes). It
' hands on to Debian's espeak-ng: the voices are espeak-ng's, and speaking to a file writes its WAV.
' There is no sound device here, so speaking aloud paces the word and end events over the text as
' playback would.
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Chant.Shared

Namespace Chant.SpeechKit

    ''' <summary>
    ''' Property numbers handed to SetStringProperty for the paragraph markup.
    ''' </summary>
    Public Module ChantConstants
        Public Const CHANT_STRING_PROP_XML_TAG_BEGIN_PARAGRAPH As ChantStringProperty = ChantStringProperty.XmlTagBeginParagraph
        Public Const CHANT_STRING_PROP_XML_TAG_END_PARAGRAPH As ChantStringProperty = ChantStringProperty.XmlTagEndParagraph
    End Module

    ''' <summary>
    ''' An installed voice.
    ''' </summary>
    Public Class NChantTTSEngine
        Private ReadOnly _engine As String
        Friend ReadOnly Language As String
        Friend ReadOnly Priority As Integer

        Friend Sub New(ByVal engine As String, ByVal language As String, ByVal priority As Integer)
            _engine = engine
            Me.Language = language
            Me.Priority = priority
        End Sub

        ''' <summary>
        ''' The voice name, as the Voice string property takes it.
        ''' </summary>
        Public ReadOnly Property Engine As String
            Get
                Return _engine
            End Get
        End Property
    End Class

    ''' <summary>
    ''' An engine event. For Word, Position and Length give the word's place in the text handed to
    ''' StartPlayback (markup counted).
    ''' </summary>
    Public Class NChantTTSEvent
        Private ReadOnly _callback As ChantCallback
        Private ReadOnly _position As Integer
        Private ReadOnly _length As Integer

        Friend Sub New(ByVal callback As ChantCallback, ByVal position As Integer, ByVal length As Integer)
            _callback = callback
            _position = position
            _length = length
        End Sub

        Public ReadOnly Property Callback As ChantCallback
            Get
                Return _callback
            End Get
        End Property

        Public ReadOnly Property Position As Integer
            Get
                Return _position
            End Get
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return _length
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The speech engine. Every registered notification is raised as HasEvent on the owner's
    ''' thread.
    ''' </summary>
    Public Class NChantTTS

        Private Const EspeakPath As String = "espeak-ng"
        ''' <summary>
        ''' The engine interface number EngineInUse reports: SSML markup, pitch as a property.
        ''' </summary>
        Private Const EspeakEngine As Integer = 1
        ''' <summary>
        ''' espeak-ng's default language, whose first voice is the initial voice.
        ''' </summary>
        Private Const EspeakDefaultLanguage As String = "en"

        Private ReadOnly _owner As Control
        Private ReadOnly _numbers As New Dictionary(Of ChantNumberProperty, Integer)
        Private ReadOnly _strings As New Dictionary(Of ChantStringProperty, String)
        Private ReadOnly _voices As New List(Of NChantTTSEngine)
        Private ReadOnly _sessions As New List(Of Playback)
        Private ReadOnly _callbacks As New HashSet(Of ChantCallback)
        Private _current As Playback
        Private _lastError As Integer
        Private _lastErrorMessage As String = String.Empty

        ''' <summary>
        ''' Raised on the owner's thread for each registered notification.
        ''' </summary>
        Public Event HasEvent(ByVal sender As Object, ByVal e As HasEventArgs)

        ''' <summary>
        ''' One started playback, a session resource.
        ''' </summary>
        Private Class Playback
            Public Text As String
            Public FileName As String
            Public ReadOnly Running As New ManualResetEvent(True)
            Public ReadOnly Wake As New ManualResetEvent(False)
            Public Stopped As Boolean
            Public Superseded As Boolean
            Public Process As Process
        End Class

        ''' <param name="owner">The form on whose thread events are raised.</param>
        Public Sub New(ByVal owner As Control)
            _owner = owner
            _numbers(ChantNumberProperty.EngineInUse) = EspeakEngine
            _numbers(ChantNumberProperty.Pitch) = 140
            _numbers(ChantNumberProperty.Speed) = 0
            _numbers(ChantNumberProperty.Volume) = 50
            LoadVoices()
        End Sub

#Region "Voices and properties"

        ''' <summary>
        ''' Reads espeak-ng's voice list. Columns: priority, language, age/gender, name (spaces
        ''' written as _), file. The initial voice is the first of espeak-ng's default language.
        ''' </summary>
        Private Sub LoadVoices()
            Dim list As String = RunEspeak("--voices", Nothing)
            If list Is Nothing Then Return
            For Each line As String In list.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Skip(1)
                Dim fields() As String = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If fields.Length >= 5 Then
                    _voices.Add(New NChantTTSEngine(fields(3).Replace("_"c, " "c), fields(1), CInt(fields(0))))
                End If
            Next
            Dim initial As NChantTTSEngine = _voices.Where(Function(v) v.Language = EspeakDefaultLanguage OrElse v.Language.StartsWith(EspeakDefaultLanguage & "-")).OrderBy(Function(v) v.Priority).FirstOrDefault()
            If initial Is Nothing Then initial = _voices.FirstOrDefault()
            If initial IsNot Nothing Then _strings(ChantStringProperty.Voice) = initial.Engine
        End Sub

        ''' <summary>
        ''' The resources of the given kind. The index argument is not used.
        ''' </summary>
        Public Function GetResourceCount(ByVal resource As ChantSpeechResource, ByVal index As Integer) As Integer
            Return Resources(resource).Count
        End Function

        Public Sub RemoveResource(ByVal resource As ChantSpeechResource, ByVal index As Integer)
            Resources(resource).RemoveAt(index)
        End Sub

        Private Function Resources(ByVal resource As ChantSpeechResource) As IList
            If resource = ChantSpeechResource.TTS_VOICE Then Return _voices
            Return _sessions
        End Function

        Public Function GetChantTTSEngine(ByVal index As Integer) As NChantTTSEngine
            Return _voices(index)
        End Function

        Public Function GetNumberProperty(ByVal numberProperty As ChantNumberProperty) As Integer
            Dim value As Integer
            _numbers.TryGetValue(numberProperty, value)
            Return value
        End Function

        Public Sub SetNumberProperty(ByVal numberProperty As ChantNumberProperty, ByVal value As Integer)
            _numbers(numberProperty) = value
        End Sub

        Public Function GetStringProperty(ByVal stringProperty As ChantStringProperty) As String
            Dim value As String = String.Empty
            _strings.TryGetValue(stringProperty, value)
            Return value
        End Function

        Public Sub SetStringProperty(ByVal stringProperty As ChantStringProperty, ByVal value As String)
            _strings(stringProperty) = value
        End Sub

        ''' <summary>
        ''' espeak-ng arguments for the current voice, volume (0..100 to amplitude 0..200), rate
        ''' (-10..10 to 87..350 words a minute, 0 being espeak-ng's 175) and pitch (56..225 to
        ''' 0..99). Input is UTF-8 with SSML markup.
        ''' </summary>
        Private Function VoiceArguments() As String
            Dim amplitude As Integer = Math.Max(0, Math.Min(200, GetNumberProperty(ChantNumberProperty.Volume) * 2))
            Dim pitch As Integer = Math.Max(0, Math.Min(99, (GetNumberProperty(ChantNumberProperty.Pitch) - 56) * 99 \ 169))
            Return String.Format("-m -b 1 -v ""{0}"" -a {1} -s {2} -p {3}", GetStringProperty(ChantStringProperty.Voice), amplitude, WordsPerMinute(), pitch)
        End Function

        Private Function WordsPerMinute() As Integer
            Return CInt(175 * Math.Pow(2, GetNumberProperty(ChantNumberProperty.Speed) / 10))
        End Function

#End Region

#Region "Errors"

        ''' <summary>
        ''' Code of the last failure: espeak-ng's exit code, or -1 when it could not be run; 0 when
        ''' the last playback started well.
        ''' </summary>
        Public Function GetLastError() As Integer
            Return _lastError
        End Function

        ''' <summary>
        ''' Text of the last failure, empty when there was none.
        ''' </summary>
        Public Function GetLastErrorMessage() As String
            Return _lastErrorMessage
        End Function

        ''' <summary>
        ''' Code and text of the last failure, empty when there was none.
        ''' </summary>
        Public Function GetLastErrorString() As String
            If _lastError = 0 Then Return String.Empty
            Return _lastError & ": " & _lastErrorMessage
        End Function

        Private Sub SetError(ByVal code As Integer, ByVal message As String)
            _lastError = code
            _lastErrorMessage = message
        End Sub

        ''' <summary>
        ''' Runs espeak-ng and returns its output, or Nothing after recording the failure: a start
        ''' failure, a non-zero exit or an error message (espeak-ng exits with 0 when it cannot
        ''' write the WAV). A stopped playback records nothing.
        ''' </summary>
        Private Function RunEspeak(ByVal arguments As String, ByVal playback As Playback) As String
            Try
                Using process As New Process()
                    process.StartInfo = New ProcessStartInfo(EspeakPath, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
                    process.Start()
                    If playback IsNot Nothing Then playback.Process = process
                    Dim errorText As Task(Of String) = process.StandardError.ReadToEndAsync()
                    Dim output As String = process.StandardOutput.ReadToEnd()
                    process.WaitForExit()
                    If playback IsNot Nothing AndAlso playback.Stopped Then Return Nothing
                    If process.ExitCode <> 0 OrElse errorText.Result.Trim() <> String.Empty Then
                        SetError(If(process.ExitCode = 0, 1, process.ExitCode), errorText.Result.Trim())
                        Return Nothing
                    End If
                    Return output
                End Using
            Catch ex As Exception
                SetError(-1, ex.Message)
                Return Nothing
            End Try
        End Function

#End Region

#Region "Playback"

        ''' <summary>
        ''' Speaks the text aloud, asynchronously. The voice is checked with espeak-ng first; a
        ''' failure is left in the last error and nothing is started.
        ''' </summary>
        Public Sub StartPlayback(ByVal text As String)
            Dim playback As Playback = BeginPlayback(text, Nothing)
            If RunEspeak(VoiceArguments() & " -q "" """, Nothing) Is Nothing Then Return
            _sessions.Add(playback)
            StartWorker(Sub() Pace(playback))
        End Sub

        ''' <summary>
        ''' Writes the text as a WAV to fileName (espeak-ng's own format, whatever audioFormat
        ''' says). Synchronous returns when the file is written, with a failure in the last error;
        ''' Asynchronous returns at once and reports the end, and any failure, through the events.
        ''' </summary>
        Public Sub StartPlayback(ByVal text As String, ByVal playbackObject As ChantPlaybackObject, ByVal fileName As String, ByVal result As ChantPlaybackResult, ByVal audioFormat As Integer, ByVal style As ChantPlaybackStyle)
            Dim playback As Playback = BeginPlayback(text, fileName)
            If style = ChantPlaybackStyle.Synchronous Then
                If WriteWave(playback) Then
                    _sessions.Add(playback)
                    Post(playback, ChantCallback.Starting)
                    Post(playback, ChantCallback.ProcessActive)
                End If
            Else
                _sessions.Add(playback)
                StartWorker(Sub()
                                Post(playback, ChantCallback.Starting)
                                If Not WriteWave(playback) AndAlso Not playback.Stopped Then Post(playback, ChantCallback.Error)
                                Post(playback, ChantCallback.ProcessActive)
                            End Sub)
            End If
        End Sub

        ''' <summary>
        ''' Ends any playback still running (it reports nothing more) and clears the last error.
        ''' </summary>
        Private Function BeginPlayback(ByVal text As String, ByVal fileName As String) As Playback
            If _current IsNot Nothing Then
                _current.Superseded = True
                Halt(_current)
            End If
            SetError(0, String.Empty)
            _current = New Playback With {.Text = text, .FileName = fileName}
            Return _current
        End Function

        Private Function WriteWave(ByVal playback As Playback) As Boolean
            Dim textFile As String = Path.GetTempFileName()
            Try
                File.WriteAllText(textFile, playback.Text, New System.Text.UTF8Encoding(False))
                Return RunEspeak(VoiceArguments() & String.Format(" -w ""{0}"" -f ""{1}""", playback.FileName, textFile), playback) IsNot Nothing
            Finally
                File.Delete(textFile)
            End Try
        End Function

        Private Shared Sub StartWorker(ByVal work As ThreadStart)
            Dim worker As New Thread(work)
            worker.IsBackground = True
            worker.Start()
        End Sub

        ''' <summary>
        ''' Raises Starting and AudioStart, then a Word event per word (markup skipped) at the
        ''' speaking rate, waiting while paused, then ProcessActive.
        ''' </summary>
        Private Sub Pace(ByVal playback As Playback)
            Post(playback, ChantCallback.Starting)
            Post(playback, ChantCallback.AudioStart)
            For Each word As Match In Regex.Matches(playback.Text, "<[^>]*>|\w+(?:['’-]\w+)*")
                If word.Value.StartsWith("<") Then Continue For
                playback.Running.WaitOne()
                If playback.Stopped Then Exit For
                Post(playback, New NChantTTSEvent(ChantCallback.Word, word.Index, word.Length))
                playback.Wake.WaitOne(60000 \ WordsPerMinute())
            Next
            Post(playback, ChantCallback.ProcessActive)
        End Sub

        Public Sub PausePlayback()
            If _current IsNot Nothing Then _current.Running.Reset()
        End Sub

        Public Sub ResumePlayback()
            If _current IsNot Nothing AndAlso Not _current.Running.WaitOne(0) Then
                _current.Running.Set()
                Post(_current, ChantCallback.AudioStart)
            End If
        End Sub

        ''' <summary>
        ''' Stops the running playback; it then reports ProcessActive.
        ''' </summary>
        Public Sub StopPlayback()
            If _current IsNot Nothing Then Halt(_current)
        End Sub

        Private Shared Sub Halt(ByVal playback As Playback)
            playback.Stopped = True
            playback.Wake.Set()
            playback.Running.Set()
            Try
                If playback.Process IsNot Nothing AndAlso Not playback.Process.HasExited Then playback.Process.Kill()
            Catch ex As Exception
            End Try
        End Sub

#End Region

#Region "Events"

        Public Sub RegisterCallback(ByVal callback As ChantCallback)
            _callbacks.Add(callback)
        End Sub

        Public Sub UnregisterCallback(ByVal callback As ChantCallback)
            _callbacks.Remove(callback)
        End Sub

        Private Sub Post(ByVal playback As Playback, ByVal callback As ChantCallback)
            Post(playback, New NChantTTSEvent(callback, 0, 0))
        End Sub

        ''' <summary>
        ''' Hands the event to the owner's thread (directly when the owner has no window yet).
        ''' </summary>
        Private Sub Post(ByVal playback As Playback, ByVal ttsEvent As NChantTTSEvent)
            Try
                If _owner IsNot Nothing AndAlso _owner.IsHandleCreated Then
                    _owner.BeginInvoke(New Action(Sub() Raise(playback, ttsEvent)))
                Else
                    Raise(playback, ttsEvent)
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Raises HasEvent when the callback is registered and no newer playback replaced this one.
        ''' </summary>
        Private Sub Raise(ByVal playback As Playback, ByVal ttsEvent As NChantTTSEvent)
            If playback.Superseded OrElse Not _callbacks.Contains(ttsEvent.Callback) Then Return
            RaiseEvent HasEvent(Me, New HasEventArgs(ttsEvent))
        End Sub

#End Region

    End Class

End Namespace
