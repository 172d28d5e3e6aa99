Partial Class Media_Player
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblFile = New System.Windows.Forms.Label
        Me.pbarPosition = New System.Windows.Forms.ProgressBar
        Me.lblTime = New System.Windows.Forms.Label
        Me.btnPlay = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.tmrPosition = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblFile
        '
        Me.lblFile.AutoEllipsis = True
        Me.lblFile.Location = New System.Drawing.Point(12, 12)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(336, 20)
        '
        'pbarPosition
        '
        Me.pbarPosition.Location = New System.Drawing.Point(12, 36)
        Me.pbarPosition.Maximum = 1000
        Me.pbarPosition.Name = "pbarPosition"
        Me.pbarPosition.Size = New System.Drawing.Size(336, 16)
        '
        'lblTime
        '
        Me.lblTime.Location = New System.Drawing.Point(12, 56)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(336, 20)
        '
        'btnPlay
        '
        Me.btnPlay.Location = New System.Drawing.Point(182, 82)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(80, 26)
        Me.btnPlay.Text = "Play"
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(268, 82)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(80, 26)
        Me.btnStop.Text = "Stop"
        '
        'tmrPosition
        '
        Me.tmrPosition.Interval = 250
        '
        'Media_Player
        '
        Me.ClientSize = New System.Drawing.Size(360, 120)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.pbarPosition)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.btnStop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Media_Player"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Media Player"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents pbarPosition As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents tmrPosition As System.Windows.Forms.Timer
End Class
