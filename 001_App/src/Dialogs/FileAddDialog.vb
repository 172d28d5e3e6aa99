''' <summary>
''' Progress of a batch of files being opened: pnlWait until the first file is reached, then in
''' pnlContents the type, name and size of the current file and how many of the batch were
''' reached. Stop sets stopAdd, which ends the batch before its next file; the main form closes
''' the dialog when the batch ends.
''' </summary>
Public Class FileAddDialog

    ''' <summary>
    ''' Set by Stop; the loading loop reads it before each file.
    ''' </summary>
    Public stopAdd As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        stopAdd = True
        btnStop.Enabled = False
    End Sub

End Class
