Partial Class DownloadVoiceDlg
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblVoices = New System.Windows.Forms.Label
        Me.clbVoices = New System.Windows.Forms.CheckedListBox
        Me.btnDownload = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblVoices
        '
        Me.lblVoices.Location = New System.Drawing.Point(12, 12)
        Me.lblVoices.Name = "lblVoices"
        Me.lblVoices.Size = New System.Drawing.Size(336, 20)
        Me.lblVoices.Text = "Voices to download:"
        '
        'clbVoices
        '
        Me.clbVoices.CheckOnClick = True
        Me.clbVoices.Location = New System.Drawing.Point(12, 34)
        Me.clbVoices.Name = "clbVoices"
        Me.clbVoices.Size = New System.Drawing.Size(336, 150)
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(182, 194)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(80, 26)
        Me.btnDownload.Text = "Download"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(268, 194)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.Text = "Close"
        '
        'DownloadVoiceDlg
        '
        Me.AcceptButton = Me.btnDownload
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(360, 232)
        Me.Controls.Add(Me.lblVoices)
        Me.Controls.Add(Me.clbVoices)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DownloadVoiceDlg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Download Voices"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblVoices As System.Windows.Forms.Label
    Friend WithEvents clbVoices As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
