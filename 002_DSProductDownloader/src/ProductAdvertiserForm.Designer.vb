Namespace Global.DSDownloader

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class ProductAdvertiserForm
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.lblProductTitle = New System.Windows.Forms.Label()
            Me.btnOK = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'lblProductTitle
            '
            Me.lblProductTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold)
            Me.lblProductTitle.Location = New System.Drawing.Point(12, 20)
            Me.lblProductTitle.Name = "lblProductTitle"
            Me.lblProductTitle.Size = New System.Drawing.Size(336, 60)
            Me.lblProductTitle.TabIndex = 0
            Me.lblProductTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'btnOK
            '
            Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.btnOK.Location = New System.Drawing.Point(142, 96)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(75, 23)
            Me.btnOK.TabIndex = 1
            Me.btnOK.Text = "OK"
            Me.btnOK.UseVisualStyleBackColor = True
            '
            'ProductAdvertiserForm
            '
            Me.AcceptButton = Me.btnOK
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.CancelButton = Me.btnOK
            Me.ClientSize = New System.Drawing.Size(360, 134)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.lblProductTitle)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "ProductAdvertiserForm"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents lblProductTitle As System.Windows.Forms.Label
        Friend WithEvents btnOK As System.Windows.Forms.Button

    End Class

End Namespace
