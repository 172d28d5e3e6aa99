Partial Class FileAddDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlWait = New System.Windows.Forms.Panel
        Me.lblWait = New System.Windows.Forms.Label
        Me.pnlContents = New System.Windows.Forms.Panel
        Me.lblFileType = New System.Windows.Forms.Label
        Me.lblFilename = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.lblNumberofAdded = New System.Windows.Forms.Label
        Me.btnStop = New System.Windows.Forms.Button
        Me.pnlWait.SuspendLayout()
        Me.pnlContents.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlWait
        '
        Me.pnlWait.Controls.Add(Me.lblWait)
        Me.pnlWait.Location = New System.Drawing.Point(12, 12)
        Me.pnlWait.Name = "pnlWait"
        Me.pnlWait.Size = New System.Drawing.Size(376, 92)
        '
        'lblWait
        '
        Me.lblWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Text = "Please wait..."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlContents
        '
        Me.pnlContents.Controls.Add(Me.lblFileType)
        Me.pnlContents.Controls.Add(Me.lblFilename)
        Me.pnlContents.Controls.Add(Me.lblSize)
        Me.pnlContents.Controls.Add(Me.lblNumberofAdded)
        Me.pnlContents.Location = New System.Drawing.Point(12, 12)
        Me.pnlContents.Name = "pnlContents"
        Me.pnlContents.Size = New System.Drawing.Size(376, 92)
        Me.pnlContents.Visible = False
        '
        'lblFileType
        '
        Me.lblFileType.Location = New System.Drawing.Point(0, 0)
        Me.lblFileType.Name = "lblFileType"
        Me.lblFileType.Size = New System.Drawing.Size(376, 20)
        '
        'lblFilename
        '
        Me.lblFilename.AutoEllipsis = True
        Me.lblFilename.Location = New System.Drawing.Point(0, 24)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(376, 20)
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(0, 48)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(376, 20)
        '
        'lblNumberofAdded
        '
        Me.lblNumberofAdded.Location = New System.Drawing.Point(0, 72)
        Me.lblNumberofAdded.Name = "lblNumberofAdded"
        Me.lblNumberofAdded.Size = New System.Drawing.Size(376, 20)
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(308, 112)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(80, 26)
        Me.btnStop.Text = "Stop"
        '
        'FileAddDialog
        '
        Me.ClientSize = New System.Drawing.Size(400, 150)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlWait)
        Me.Controls.Add(Me.pnlContents)
        Me.Controls.Add(Me.btnStop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FileAddDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Opening Files"
        Me.pnlWait.ResumeLayout(False)
        Me.pnlContents.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlWait As System.Windows.Forms.Panel
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents pnlContents As System.Windows.Forms.Panel
    Friend WithEvents lblFileType As System.Windows.Forms.Label
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents lblNumberofAdded As System.Windows.Forms.Label
    Friend WithEvents btnStop As System.Windows.Forms.Button
End Class
