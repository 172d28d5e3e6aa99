''' <summary>
''' Tells that a voice failed its test. OK is the answer for choosing another voice (the main form
''' then opens the voice settings); Cancel keeps it.
''' </summary>
Public Class VoiceCorruptDlg

    ''' <param name="message">The text shown.</param>
    ''' <param name="caption">The title; empty keeps the dialog's own.</param>
    Public Sub New(ByVal message As String, ByVal caption As String)
        InitializeComponent()
        lblMessage.Text = message
        If caption.Length > 0 Then Text = caption
    End Sub

End Class
