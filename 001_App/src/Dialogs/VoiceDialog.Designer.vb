Partial Class VoiceDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblVoice = New System.Windows.Forms.Label
        Me.cbxVoice = New System.Windows.Forms.ComboBox
        Me.lblVolume = New System.Windows.Forms.Label
        Me.tbrVolume = New System.Windows.Forms.TrackBar
        Me.lblRate = New System.Windows.Forms.Label
        Me.tbrRate = New System.Windows.Forms.TrackBar
        Me.btnTest = New System.Windows.Forms.Button
        Me.btnRestoreDefault = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.tbrVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbrRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVoice
        '
        Me.lblVoice.Location = New System.Drawing.Point(12, 15)
        Me.lblVoice.Name = "lblVoice"
        Me.lblVoice.Size = New System.Drawing.Size(70, 20)
        Me.lblVoice.Text = "Voice:"
        '
        'cbxVoice
        '
        Me.cbxVoice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxVoice.Location = New System.Drawing.Point(88, 12)
        Me.cbxVoice.Name = "cbxVoice"
        Me.cbxVoice.Size = New System.Drawing.Size(260, 21)
        '
        'lblVolume
        '
        Me.lblVolume.Location = New System.Drawing.Point(12, 50)
        Me.lblVolume.Name = "lblVolume"
        Me.lblVolume.Size = New System.Drawing.Size(70, 20)
        Me.lblVolume.Text = "Volume:"
        '
        'tbrVolume
        '
        Me.tbrVolume.Location = New System.Drawing.Point(88, 42)
        Me.tbrVolume.Maximum = 100
        Me.tbrVolume.Name = "tbrVolume"
        Me.tbrVolume.Size = New System.Drawing.Size(260, 45)
        Me.tbrVolume.TickFrequency = 10
        '
        'lblRate
        '
        Me.lblRate.Location = New System.Drawing.Point(12, 98)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Size = New System.Drawing.Size(70, 20)
        Me.lblRate.Text = "Rate:"
        '
        'tbrRate
        '
        Me.tbrRate.Location = New System.Drawing.Point(88, 90)
        Me.tbrRate.Maximum = 10
        Me.tbrRate.Minimum = -10
        Me.tbrRate.Name = "tbrRate"
        Me.tbrRate.Size = New System.Drawing.Size(260, 45)
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(12, 144)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(80, 26)
        Me.btnTest.Text = "Test"
        '
        'btnRestoreDefault
        '
        Me.btnRestoreDefault.Location = New System.Drawing.Point(98, 144)
        Me.btnRestoreDefault.Name = "btnRestoreDefault"
        Me.btnRestoreDefault.Size = New System.Drawing.Size(80, 26)
        Me.btnRestoreDefault.Text = "Default"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(182, 180)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(268, 180)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "Cancel"
        '
        'VoiceDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(360, 218)
        Me.Controls.Add(Me.lblVoice)
        Me.Controls.Add(Me.cbxVoice)
        Me.Controls.Add(Me.lblVolume)
        Me.Controls.Add(Me.tbrVolume)
        Me.Controls.Add(Me.lblRate)
        Me.Controls.Add(Me.tbrRate)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.btnRestoreDefault)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VoiceDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Voice"
        CType(Me.tbrVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbrRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblVoice As System.Windows.Forms.Label
    Friend WithEvents cbxVoice As System.Windows.Forms.ComboBox
    Friend WithEvents lblVolume As System.Windows.Forms.Label
    Friend WithEvents tbrVolume As System.Windows.Forms.TrackBar
    Friend WithEvents lblRate As System.Windows.Forms.Label
    Friend WithEvents tbrRate As System.Windows.Forms.TrackBar
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnRestoreDefault As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
