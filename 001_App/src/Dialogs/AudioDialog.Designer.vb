Partial Class AudioDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFormat = New System.Windows.Forms.Label
        Me.cbxFormat = New System.Windows.Forms.ComboBox
        Me.lblFreq = New System.Windows.Forms.Label
        Me.cbxFreq = New System.Windows.Forms.ComboBox
        Me.lblBitrate = New System.Windows.Forms.Label
        Me.cbxBitrate = New System.Windows.Forms.ComboBox
        Me.lblChannel = New System.Windows.Forms.Label
        Me.cbxChannel = New System.Windows.Forms.ComboBox
        Me.lblQuality = New System.Windows.Forms.Label
        Me.cbxQuality = New System.Windows.Forms.ComboBox
        Me.lblFolder = New System.Windows.Forms.Label
        Me.tbxFolder = New System.Windows.Forms.TextBox
        Me.btnFolder = New System.Windows.Forms.Button
        Me.chkBackMusic = New System.Windows.Forms.CheckBox
        Me.tbxBackMusic = New System.Windows.Forms.TextBox
        Me.btnBackMusic = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblFormat
        '
        Me.lblFormat.Location = New System.Drawing.Point(12, 15)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(110, 20)
        Me.lblFormat.Text = "Format:"
        '
        'cbxFormat
        '
        Me.cbxFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFormat.Location = New System.Drawing.Point(128, 12)
        Me.cbxFormat.Name = "cbxFormat"
        Me.cbxFormat.Size = New System.Drawing.Size(160, 21)
        '
        'lblFreq
        '
        Me.lblFreq.Location = New System.Drawing.Point(12, 45)
        Me.lblFreq.Name = "lblFreq"
        Me.lblFreq.Size = New System.Drawing.Size(110, 20)
        Me.lblFreq.Text = "Frequency (Hz):"
        '
        'cbxFreq
        '
        Me.cbxFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFreq.Location = New System.Drawing.Point(128, 42)
        Me.cbxFreq.Name = "cbxFreq"
        Me.cbxFreq.Size = New System.Drawing.Size(160, 21)
        '
        'lblBitrate
        '
        Me.lblBitrate.Location = New System.Drawing.Point(12, 75)
        Me.lblBitrate.Name = "lblBitrate"
        Me.lblBitrate.Size = New System.Drawing.Size(110, 20)
        Me.lblBitrate.Text = "Bit rate (kbps):"
        '
        'cbxBitrate
        '
        Me.cbxBitrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxBitrate.Location = New System.Drawing.Point(128, 72)
        Me.cbxBitrate.Name = "cbxBitrate"
        Me.cbxBitrate.Size = New System.Drawing.Size(160, 21)
        '
        'lblChannel
        '
        Me.lblChannel.Location = New System.Drawing.Point(12, 105)
        Me.lblChannel.Name = "lblChannel"
        Me.lblChannel.Size = New System.Drawing.Size(110, 20)
        Me.lblChannel.Text = "Channels:"
        '
        'cbxChannel
        '
        Me.cbxChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxChannel.Location = New System.Drawing.Point(128, 102)
        Me.cbxChannel.Name = "cbxChannel"
        Me.cbxChannel.Size = New System.Drawing.Size(160, 21)
        '
        'lblQuality
        '
        Me.lblQuality.Location = New System.Drawing.Point(12, 135)
        Me.lblQuality.Name = "lblQuality"
        Me.lblQuality.Size = New System.Drawing.Size(110, 20)
        Me.lblQuality.Text = "Quality:"
        '
        'cbxQuality
        '
        Me.cbxQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxQuality.Location = New System.Drawing.Point(128, 132)
        Me.cbxQuality.Name = "cbxQuality"
        Me.cbxQuality.Size = New System.Drawing.Size(160, 21)
        '
        'lblFolder
        '
        Me.lblFolder.Location = New System.Drawing.Point(12, 165)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(110, 20)
        Me.lblFolder.Text = "Save to folder:"
        '
        'tbxFolder
        '
        Me.tbxFolder.Location = New System.Drawing.Point(128, 162)
        Me.tbxFolder.Name = "tbxFolder"
        Me.tbxFolder.Size = New System.Drawing.Size(230, 20)
        '
        'btnFolder
        '
        Me.btnFolder.Location = New System.Drawing.Point(364, 160)
        Me.btnFolder.Name = "btnFolder"
        Me.btnFolder.Size = New System.Drawing.Size(80, 24)
        Me.btnFolder.Text = "Browse..."
        '
        'chkBackMusic
        '
        Me.chkBackMusic.Location = New System.Drawing.Point(12, 193)
        Me.chkBackMusic.Name = "chkBackMusic"
        Me.chkBackMusic.Size = New System.Drawing.Size(116, 20)
        Me.chkBackMusic.Text = "Background music:"
        '
        'tbxBackMusic
        '
        Me.tbxBackMusic.Location = New System.Drawing.Point(128, 192)
        Me.tbxBackMusic.Name = "tbxBackMusic"
        Me.tbxBackMusic.Size = New System.Drawing.Size(230, 20)
        '
        'btnBackMusic
        '
        Me.btnBackMusic.Location = New System.Drawing.Point(364, 190)
        Me.btnBackMusic.Name = "btnBackMusic"
        Me.btnBackMusic.Size = New System.Drawing.Size(80, 24)
        Me.btnBackMusic.Text = "Browse..."
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(278, 228)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(364, 228)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "Cancel"
        '
        'AudioDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(456, 266)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.cbxFormat)
        Me.Controls.Add(Me.lblFreq)
        Me.Controls.Add(Me.cbxFreq)
        Me.Controls.Add(Me.lblBitrate)
        Me.Controls.Add(Me.cbxBitrate)
        Me.Controls.Add(Me.lblChannel)
        Me.Controls.Add(Me.cbxChannel)
        Me.Controls.Add(Me.lblQuality)
        Me.Controls.Add(Me.cbxQuality)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.tbxFolder)
        Me.Controls.Add(Me.btnFolder)
        Me.Controls.Add(Me.chkBackMusic)
        Me.Controls.Add(Me.tbxBackMusic)
        Me.Controls.Add(Me.btnBackMusic)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AudioDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Convert to Audio"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents cbxFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblFreq As System.Windows.Forms.Label
    Friend WithEvents cbxFreq As System.Windows.Forms.ComboBox
    Friend WithEvents lblBitrate As System.Windows.Forms.Label
    Friend WithEvents cbxBitrate As System.Windows.Forms.ComboBox
    Friend WithEvents lblChannel As System.Windows.Forms.Label
    Friend WithEvents cbxChannel As System.Windows.Forms.ComboBox
    Friend WithEvents lblQuality As System.Windows.Forms.Label
    Friend WithEvents cbxQuality As System.Windows.Forms.ComboBox
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents tbxFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnFolder As System.Windows.Forms.Button
    Friend WithEvents chkBackMusic As System.Windows.Forms.CheckBox
    Friend WithEvents tbxBackMusic As System.Windows.Forms.TextBox
    Friend WithEvents btnBackMusic As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
