' Stands in for the shared enums and event arguments of the Chant SpeechKit speech engine
' (namespace Chant.Shared). The engine itself (Chant.SpeechKit.NChantTTS) hands on to espeak-ng.
Imports Chant.SpeechKit

Namespace Chant.[Shared]

    ''' <summary>
    ''' Engine notifications the application can ask for with RegisterCallback. Only registered ones
    ''' reach the HasEvent event.
    ''' </summary>
    Public Enum ChantCallback
        ''' <summary>The speech process is over: the text has been spoken or written, or playback was stopped.</summary>
        ProcessActive = 3
        ''' <summary>Synthesis of a text begins.</summary>
        Starting = 23
        ''' <summary>Audio output begins, or goes on again after a pause.</summary>
        AudioStart = 24
        ''' <summary>A word is being spoken; the event carries its position and length in the text.</summary>
        Word = 30
        ''' <summary>A speech process running on its own failed; the last error tells why.</summary>
        [Error] = 59
    End Enum

    ''' <summary>
    ''' Number properties of the engine.
    ''' </summary>
    Public Enum ChantNumberProperty
        ''' <summary>Longest phrase, in characters, that the engine handles at once.</summary>
        MaxPhraseLength = 5
        ''' <summary>The engine interface in use (read only), as property number 12.</summary>
        EngineInUse = 12
        ''' <summary>Voice pitch, 56 to 225.</summary>
        Pitch = 14
        ''' <summary>Speaking rate, -10 to 10 (0 is the voice's normal rate).</summary>
        Speed = 15
        ''' <summary>Volume, 0 to 100.</summary>
        Volume = 16
    End Enum

    ''' <summary>
    ''' String properties of the engine.
    ''' </summary>
    Public Enum ChantStringProperty
        ''' <summary>Name of the current voice, as GetChantTTSEngine(i).Engine gives it.</summary>
        Voice = 1
        ''' <summary>Markup that begins a paragraph.</summary>
        XmlTagBeginParagraph = 2
        ''' <summary>Markup that ends a paragraph.</summary>
        XmlTagEndParagraph = 3
    End Enum

    ''' <summary>
    ''' What StartPlayback is handed besides the text.
    ''' </summary>
    Public Enum ChantPlaybackObject
        [String] = 0
        LocalFile = 1
    End Enum

    ''' <summary>
    ''' What StartPlayback keeps of its result.
    ''' </summary>
    Public Enum ChantPlaybackResult
        ''' <summary>The result is kept as a session resource.</summary>
        SessionOnly = 0
        ''' <summary>The caller waits for the result.</summary>
        Wait = 1
    End Enum

    ''' <summary>
    ''' Whether StartPlayback returns before or after the work is done.
    ''' </summary>
    Public Enum ChantPlaybackStyle
        Asynchronous = 0
        Synchronous = 1
    End Enum

    ''' <summary>
    ''' Kinds of resources the engine holds.
    ''' </summary>
    Public Enum ChantSpeechResource
        ''' <summary>The installed voices.</summary>
        TTS_VOICE = 4
        ''' <summary>The playback sessions started since they were last removed.</summary>
        TTS_SESSION = 19
    End Enum

    ''' <summary>
    ''' Arguments of NChantTTS.HasEvent: the engine event that occurred.
    ''' </summary>
    Public Class HasEventArgs
        Inherits EventArgs

        Private ReadOnly _ttsEvent As NChantTTSEvent

        Friend Sub New(ByVal ttsEvent As NChantTTSEvent)
            _ttsEvent = ttsEvent
        End Sub

        ''' <summary>
        ''' The event: its Callback tells which kind it is.
        ''' </summary>
        Public ReadOnly Property TTSEvent As NChantTTSEvent
            Get
                Return _ttsEvent
            End Get
        End Property
    End Class

End Namespace

Namespace Chant

    ''' <summary>
    ''' Speaker markup constants.
    ''' </summary>
    Public NotInheritable Class Speaker
        ''' <summary>
        ''' Ends the voice name in a voice tag: "[voice " + name + DEFAULT_VOICE_ATTRIBUTE.
        ''' </summary>
        Public Const DEFAULT_VOICE_ATTRIBUTE As String = "]"
    End Class

End Namespace
