Partial Class SettingsDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblLanguage = New System.Windows.Forms.Label
        Me.cbxLanguage = New System.Windows.Forms.ComboBox
        Me.chkHighlightWord = New System.Windows.Forms.CheckBox
        Me.chkCloseMinimize = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblLanguage
        '
        Me.lblLanguage.Location = New System.Drawing.Point(12, 15)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Size = New System.Drawing.Size(80, 20)
        Me.lblLanguage.Text = "Language:"
        '
        'cbxLanguage
        '
        Me.cbxLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxLanguage.Location = New System.Drawing.Point(98, 12)
        Me.cbxLanguage.Name = "cbxLanguage"
        Me.cbxLanguage.Size = New System.Drawing.Size(190, 21)
        '
        'chkHighlightWord
        '
        Me.chkHighlightWord.Location = New System.Drawing.Point(12, 42)
        Me.chkHighlightWord.Name = "chkHighlightWord"
        Me.chkHighlightWord.Size = New System.Drawing.Size(276, 20)
        Me.chkHighlightWord.Text = "Highlight the word being spoken"
        '
        'chkCloseMinimize
        '
        Me.chkCloseMinimize.Location = New System.Drawing.Point(12, 68)
        Me.chkCloseMinimize.Name = "chkCloseMinimize"
        Me.chkCloseMinimize.Size = New System.Drawing.Size(276, 20)
        Me.chkCloseMinimize.Text = "Close to the tray"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(122, 98)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(208, 98)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "Cancel"
        '
        'SettingsDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(300, 136)
        Me.Controls.Add(Me.lblLanguage)
        Me.Controls.Add(Me.cbxLanguage)
        Me.Controls.Add(Me.chkHighlightWord)
        Me.Controls.Add(Me.chkCloseMinimize)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingsDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblLanguage As System.Windows.Forms.Label
    Friend WithEvents cbxLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents chkHighlightWord As System.Windows.Forms.CheckBox
    Friend WithEvents chkCloseMinimize As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
