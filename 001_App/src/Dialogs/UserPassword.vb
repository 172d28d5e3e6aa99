Imports System.IO

''' <summary>
''' Asks for the password of a protected PDF file.
''' </summary>
Public Class UserPassword

    Public Sub New(ByVal pdfPath As String)
        InitializeComponent()
        lblFile.Text = Path.GetFileName(pdfPath)
    End Sub

    ''' <summary>
    ''' The password typed.
    ''' </summary>
    Public ReadOnly Property GetPassword As String
        Get
            Return tbxPassword.Text
        End Get
    End Property

End Class
