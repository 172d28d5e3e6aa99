Imports System.IO
Imports System.Net

''' <summary>
''' Offers the missing voices. Download fetches each checked voice from its VoiceLink to its
''' VoiceFile (unless that file is there already) and runs it, as it is the voice's installer;
''' the voices installed are listed in ListOfVoicesDownloaded for the main form to select one.
''' </summary>
Public Class DownloadVoiceDlg

    Private ReadOnly _voices As List(Of VoiceDetail)

    ''' <summary>
    ''' VoiceType of each voice downloaded and installed, in order.
    ''' </summary>
    Public ReadOnly Property ListOfVoicesDownloaded As New List(Of String)

    Public Sub New(ByVal voices As List(Of VoiceDetail))
        InitializeComponent()
        _voices = voices
        For Each voice As VoiceDetail In voices
            clbVoices.Items.Add(voice.VoiceType)
        Next
    End Sub

    ''' <summary>
    ''' A voice that fails to download or install is reported and left out.
    ''' </summary>
    Private Sub btnDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDownload.Click
        Cursor = Cursors.WaitCursor
        For Each index As Integer In clbVoices.CheckedIndices
            Dim voice As VoiceDetail = _voices(index)
            Try
                If Not File.Exists(voice.VoiceFile) Then
                    Using client As New WebClient()
                        client.DownloadFile(voice.VoiceLink, voice.VoiceFile)
                    End Using
                End If
                Process.Start(voice.VoiceFile).WaitForExit()
                ListOfVoicesDownloaded.Add(voice.VoiceType)
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, voice.VoiceType, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Next
        Cursor = Cursors.Default
        DialogResult = DialogResult.OK
    End Sub

End Class
