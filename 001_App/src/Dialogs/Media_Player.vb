Imports System.IO

''' <summary>
''' Plays a converted audio file from the start as it opens, with Play/Pause and Stop. There is
''' no sound device, so the playback is a PlaybackClock over the file's duration; the bar and the
''' time are read through its IMediaPosition, as the main form reads a DirectShow graph. A file
''' whose duration can't be read is named with the error and can't be played.
''' </summary>
Public Class Media_Player

    Private _clock As PlaybackClock

    Public Sub New(ByVal filePath As String)
        InitializeComponent()
        lblFile.Text = Path.GetFileName(filePath)
        Try
            _clock = New PlaybackClock(filePath)
        Catch ex As Exception
            lblTime.Text = ex.Message
            btnPlay.Enabled = False
            btnStop.Enabled = False
        End Try
    End Sub

    Private Sub Media_Player_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If _clock IsNot Nothing Then btnPlay.PerformClick()
    End Sub

    Private Sub btnPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlay.Click
        If tmrPosition.Enabled Then
            _clock.Pause()
            tmrPosition.Stop()
            btnPlay.Text = "Play"
        Else
            _clock.Start()
            tmrPosition.Start()
            btnPlay.Text = "Pause"
        End If
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        StopPlaying()
    End Sub

    Private Sub StopPlaying()
        _clock.Stop()
        tmrPosition.Stop()
        btnPlay.Text = "Play"
        pbarPosition.Value = 0
    End Sub

    ''' <summary>
    ''' Shows the position as a part of the bar and as elapsed / total time; at the end the
    ''' playback stops.
    ''' </summary>
    Private Sub tmrPosition_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrPosition.Tick
        Dim media As DirectShowLib.IMediaPosition = _clock
        Dim duration As Double
        Dim position As Double
        media.get_Duration(duration)
        media.get_CurrentPosition(position)
        lblTime.Text = TimeSpan.FromSeconds(Math.Floor(position)).ToString("h\:mm\:ss") & " / " & TimeSpan.FromSeconds(Math.Floor(duration)).ToString("h\:mm\:ss")
        If position >= duration Then
            StopPlaying()
        Else
            pbarPosition.Value = CInt(position / duration * pbarPosition.Maximum)
        End If
    End Sub

End Class
