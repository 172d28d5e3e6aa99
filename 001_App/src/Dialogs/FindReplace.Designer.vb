Partial Class FindReplace
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFind = New System.Windows.Forms.Label
        Me.tbxFind = New System.Windows.Forms.TextBox
        Me.lblReplace = New System.Windows.Forms.Label
        Me.tbxReplace = New System.Windows.Forms.TextBox
        Me.btnFindNext = New System.Windows.Forms.Button
        Me.btnReplace = New System.Windows.Forms.Button
        Me.btnReplaceAll = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblFind
        '
        Me.lblFind.Location = New System.Drawing.Point(12, 15)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(80, 20)
        Me.lblFind.Text = "Find:"
        '
        'tbxFind
        '
        Me.tbxFind.Location = New System.Drawing.Point(98, 12)
        Me.tbxFind.Name = "tbxFind"
        Me.tbxFind.Size = New System.Drawing.Size(200, 20)
        '
        'lblReplace
        '
        Me.lblReplace.Location = New System.Drawing.Point(12, 45)
        Me.lblReplace.Name = "lblReplace"
        Me.lblReplace.Size = New System.Drawing.Size(80, 20)
        Me.lblReplace.Text = "Replace with:"
        '
        'tbxReplace
        '
        Me.tbxReplace.Location = New System.Drawing.Point(98, 42)
        Me.tbxReplace.Name = "tbxReplace"
        Me.tbxReplace.Size = New System.Drawing.Size(200, 20)
        '
        'btnFindNext
        '
        Me.btnFindNext.Location = New System.Drawing.Point(310, 10)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(90, 26)
        Me.btnFindNext.Text = "Find Next"
        '
        'btnReplace
        '
        Me.btnReplace.Location = New System.Drawing.Point(310, 40)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(90, 26)
        Me.btnReplace.Text = "Replace"
        '
        'btnReplaceAll
        '
        Me.btnReplaceAll.Location = New System.Drawing.Point(310, 70)
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.Size = New System.Drawing.Size(90, 26)
        Me.btnReplaceAll.Text = "Replace All"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(310, 100)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 26)
        Me.btnClose.Text = "Close"
        '
        'FindReplace
        '
        Me.AcceptButton = Me.btnFindNext
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(412, 138)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.tbxFind)
        Me.Controls.Add(Me.lblReplace)
        Me.Controls.Add(Me.tbxReplace)
        Me.Controls.Add(Me.btnFindNext)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.btnReplaceAll)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FindReplace"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Replace"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents tbxFind As System.Windows.Forms.TextBox
    Friend WithEvents lblReplace As System.Windows.Forms.Label
    Friend WithEvents tbxReplace As System.Windows.Forms.TextBox
    Friend WithEvents btnFindNext As System.Windows.Forms.Button
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
