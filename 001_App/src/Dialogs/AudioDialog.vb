''' <summary>
''' Asks for the audio output of a conversion: the format (index 0 is MP3, encoded from the spoken
''' WAV; index 1 is WAV), the MP3 frequency, bit rate, channel mode and quality, the destination
''' folder and the optional background music. The main form's settings give the starting values
''' and take the chosen ones on OK; ConvertText and CreateMp3Converter then read the combo boxes
''' and tbxBackMusic.
''' </summary>
Public Class AudioDialog

    Private ReadOnly _settings As Settings.Settings = Application.OpenForms.OfType(Of MainForm)().First().settings

    ''' <summary>
    ''' Opens with the format of the conversion index chosen: 0 MP3, 1 WAV.
    ''' </summary>
    Public Sub New(ByVal conversionIndex As Integer, ByVal engine As Chant.SpeechKit.NChantTTS)
        Me.New(engine)
        cbxFormat.SelectedIndex = conversionIndex
    End Sub

    ''' <summary>
    ''' Opens with the format of the last conversion. The engine is the one the conversion speaks
    ''' with; the choices here need nothing from it.
    ''' </summary>
    Public Sub New(ByVal engine As Chant.SpeechKit.NChantTTS)
        InitializeComponent()
        cbxFormat.Items.AddRange(New Object() {ResourceStrings.StringLookup.GetString(9958), "wav"})
        cbxFreq.Items.AddRange(New Object() {"11025", "16000", "22050", "32000", "44100", "48000"})
        cbxBitrate.Items.AddRange(New Object() {"32", "40", "48", "56", "64", "80", "96", "112", "128", "160", "192", "224", "256", "320"})
        cbxChannel.Items.AddRange(New Object() {ResourceStrings.StringLookup.GetString(1310), ResourceStrings.StringLookup.GetString(1322), ResourceStrings.StringLookup.GetString(9978)})
        cbxQuality.Items.AddRange(New Object() {ResourceStrings.StringLookup.GetString(24098), ResourceStrings.StringLookup.GetString(24164), ResourceStrings.StringLookup.GetString(24226), ResourceStrings.StringLookup.GetString(24284)})
        cbxFormat.SelectedIndex = Math.Max(0, cbxFormat.Items.IndexOf(If(_settings.outputFormat, "")))
        cbxFreq.SelectedIndex = _settings.mp3Frequency
        cbxBitrate.SelectedIndex = _settings.bitRate
        cbxChannel.SelectedIndex = _settings.mp3Channel
        cbxQuality.SelectedIndex = _settings.quality
        tbxFolder.Text = _settings.destDir
        chkBackMusic.Checked = _settings.shouldBackMusic
        tbxBackMusic.Text = _settings.backMusicPath
    End Sub

    Private Sub btnFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFolder.Click
        Using dialog As New FolderBrowserDialog()
            dialog.SelectedPath = tbxFolder.Text
            If dialog.ShowDialog(Me) = DialogResult.OK Then tbxFolder.Text = dialog.SelectedPath
        End Using
    End Sub

    Private Sub btnBackMusic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBackMusic.Click
        Using dialog As New OpenFileDialog()
            dialog.Filter = "Audio (*.wav;*.mp3)|*.wav;*.mp3"
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                tbxBackMusic.Text = dialog.FileName
                chkBackMusic.Checked = True
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the choices in the settings: the format text as outputFormat, the MP3 choices as
    ''' indexes, the folder as destDir and the background music.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        _settings.outputFormat = cbxFormat.SelectedItem.ToString()
        _settings.mp3Frequency = cbxFreq.SelectedIndex
        _settings.bitRate = cbxBitrate.SelectedIndex
        _settings.mp3Channel = cbxChannel.SelectedIndex
        _settings.quality = cbxQuality.SelectedIndex
        _settings.destDir = tbxFolder.Text
        _settings.shouldBackMusic = chkBackMusic.Checked
        _settings.backMusicPath = tbxBackMusic.Text
        DialogResult = DialogResult.OK
    End Sub

End Class
