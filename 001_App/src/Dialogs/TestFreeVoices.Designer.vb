Partial Class TestFreeVoices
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
        Me.tmrEnd = New System.Windows.Forms.Timer(Me.components)
        '
        'tmrEnd
        '
        Me.tmrEnd.Interval = 250
        '
        'TestFreeVoices
        '
        Me.Name = "TestFreeVoices"
        Me.ShowInTaskbar = False
    End Sub

    Friend WithEvents tmrEnd As System.Windows.Forms.Timer
End Class
