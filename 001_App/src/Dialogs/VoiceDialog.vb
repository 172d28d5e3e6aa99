Imports Chant.Shared

''' <summary>
''' Chooses the voice, the volume (0 to 100) and the rate (-10 to 10) among the engine's voices,
''' starting from the main form's settings each time it opens. The voice chosen becomes the
''' engine's; Test speaks its name with the volume and rate; Restore Default sets volume 75 and
''' rate 0. OK puts the three into the settings, which the form hands to the engine; otherwise the
''' engine gets the settings' ones back.
''' </summary>
Public Class VoiceDialog

    Private ReadOnly _engine As Chant.SpeechKit.NChantTTS
    Private ReadOnly _main As MainForm = Application.OpenForms.OfType(Of MainForm)().First()

    Public Sub New(ByVal engine As Chant.SpeechKit.NChantTTS)
        InitializeComponent()
        _engine = engine
    End Sub

    Private Sub VoiceDialog_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        cbxVoice.Items.Clear()
        For index As Integer = 0 To _engine.GetResourceCount(ChantSpeechResource.TTS_VOICE, 0) - 1
            cbxVoice.Items.Add(_engine.GetChantTTSEngine(index).Engine)
        Next
        cbxVoice.SelectedItem = _main.settings.voice
        If cbxVoice.SelectedIndex < 0 AndAlso cbxVoice.Items.Count > 0 Then cbxVoice.SelectedIndex = 0
        tbrVolume.Value = _main.settings.volume
        tbrRate.Value = _main.settings.speed
    End Sub

    ''' <summary>
    ''' Makes the voice chosen the engine's voice.
    ''' </summary>
    Public Sub cbxVoice_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxVoice.SelectedIndexChanged
        If cbxVoice.SelectedItem IsNot Nothing Then _engine.SetStringProperty(ChantStringProperty.Voice, cbxVoice.SelectedItem.ToString())
    End Sub

    ''' <summary>
    ''' Speaks the voice's name as test speech (testSpeak), which the main form ends by enabling
    ''' btnTest and btnRestoreDefault again.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTest.Click
        _engine.SetNumberProperty(ChantNumberProperty.Volume, tbrVolume.Value)
        _engine.SetNumberProperty(ChantNumberProperty.Speed, tbrRate.Value)
        _main.testSpeak = True
        _engine.StartPlayback(cbxVoice.Text)
    End Sub

    Private Sub btnRestoreDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRestoreDefault.Click
        tbrVolume.Value = 75
        tbrRate.Value = 0
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        _main.settings.voice = cbxVoice.Text
        _main.settings.volume = tbrVolume.Value
        _main.settings.speed = tbrRate.Value
        DialogResult = DialogResult.OK
    End Sub

    Private Sub VoiceDialog_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If DialogResult = DialogResult.OK Then Return
        _engine.SetStringProperty(ChantStringProperty.Voice, _main.settings.voice)
        _engine.SetNumberProperty(ChantNumberProperty.Volume, _main.settings.volume)
        _engine.SetNumberProperty(ChantNumberProperty.Speed, _main.settings.speed)
    End Sub

End Class
