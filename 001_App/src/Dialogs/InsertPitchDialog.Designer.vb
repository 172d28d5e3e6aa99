Namespace Dialogs

    Partial Class InsertPitchDialog
        Inherits System.Windows.Forms.Form

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.lblPitch = New System.Windows.Forms.Label
            Me.nudPitch = New System.Windows.Forms.NumericUpDown
            Me.btnOK = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            CType(Me.nudPitch, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'lblPitch
            '
            Me.lblPitch.Location = New System.Drawing.Point(12, 15)
            Me.lblPitch.Name = "lblPitch"
            Me.lblPitch.Size = New System.Drawing.Size(80, 20)
            Me.lblPitch.Text = "Pitch:"
            '
            'nudPitch
            '
            Me.nudPitch.Location = New System.Drawing.Point(98, 12)
            Me.nudPitch.Name = "nudPitch"
            Me.nudPitch.Size = New System.Drawing.Size(104, 20)
            '
            'btnOK
            '
            Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.btnOK.Location = New System.Drawing.Point(36, 46)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(80, 26)
            Me.btnOK.Text = "OK"
            '
            'btnCancel
            '
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.Location = New System.Drawing.Point(122, 46)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(80, 26)
            Me.btnCancel.Text = "Cancel"
            '
            'InsertPitchDialog
            '
            Me.AcceptButton = Me.btnOK
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(214, 84)
            Me.Controls.Add(Me.lblPitch)
            Me.Controls.Add(Me.nudPitch)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.btnCancel)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "InsertPitchDialog"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Insert Pitch"
            CType(Me.nudPitch, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
        End Sub

        Friend WithEvents lblPitch As System.Windows.Forms.Label
        Friend WithEvents nudPitch As System.Windows.Forms.NumericUpDown
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
    End Class

End Namespace
