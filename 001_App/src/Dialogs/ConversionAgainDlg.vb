''' <summary>
''' Asks whether the file is to be converted again: Yes or No.
''' </summary>
Public Class ConversionAgainDlg

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
