''' <summary>
''' Stands in for a playing DirectShow graph, as there is no sound device: the position runs with
''' the clock from Start, stops at Pause and goes back to 0 at [Stop], and never passes the file's
''' duration (read by TagLib). Media_Player and TestFreeVoices read it through IMediaPosition
''' (seconds) and IMediaSeeking (100-nanosecond units), each call returning S_OK (0).
''' </summary>
Public Class PlaybackClock
    Implements DirectShowLib.IMediaPosition, DirectShowLib.IMediaSeeking

    Private ReadOnly _duration As TimeSpan
    Private ReadOnly _watch As New Stopwatch()

    ''' <summary>
    ''' Reads the duration of the audio file; a file whose name TagLib can't place is read by its
    ''' content, as WAV when it starts with RIFF, else as MP3. A file TagLib can't read throws.
    ''' </summary>
    Public Sub New(ByVal filePath As String)
        Try
            _duration = TagLib.File.Create(filePath).Properties.Duration
        Catch ex As TagLib.UnsupportedFormatException
            Dim head(3) As Byte
            Using stream As IO.FileStream = IO.File.OpenRead(filePath)
                stream.Read(head, 0, head.Length)
            End Using
            _duration = TagLib.File.Create(filePath, If(Text.Encoding.ASCII.GetString(head) = "RIFF", "taglib/wav", "taglib/mp3"), TagLib.ReadStyle.Average).Properties.Duration
        End Try
    End Sub

    Public Sub Start()
        _watch.Start()
    End Sub

    Public Sub Pause()
        _watch.Stop()
    End Sub

    Public Sub [Stop]()
        _watch.Reset()
    End Sub

    ''' <summary>
    ''' True once the position has reached the duration.
    ''' </summary>
    Public ReadOnly Property Ended As Boolean
        Get
            Return _watch.Elapsed >= _duration
        End Get
    End Property

    Private ReadOnly Property Position As TimeSpan
        Get
            Return If(Ended, _duration, _watch.Elapsed)
        End Get
    End Property

    Private Function get_Duration(ByRef plength As Double) As Integer Implements DirectShowLib.IMediaPosition.get_Duration
        plength = _duration.TotalSeconds
        Return 0
    End Function

    Private Function get_CurrentPosition(ByRef pllTime As Double) As Integer Implements DirectShowLib.IMediaPosition.get_CurrentPosition
        pllTime = Position.TotalSeconds
        Return 0
    End Function

    Private Function GetDuration(ByRef pDuration As Long) As Integer Implements DirectShowLib.IMediaSeeking.GetDuration
        pDuration = _duration.Ticks
        Return 0
    End Function

    Private Function GetCurrentPosition(ByRef pCurrent As Long) As Integer Implements DirectShowLib.IMediaSeeking.GetCurrentPosition
        pCurrent = Position.Ticks
        Return 0
    End Function

End Class
