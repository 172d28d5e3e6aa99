Imports System.IO

''' <summary>
''' Finds a free name for an output file that exists already. RenameFileName numbers the name
''' until no file of that folder and extension has it. Shown, the dialog offers that name for
''' editing and, on OK, gives the path in CheckedFilename once no file has it.
''' </summary>
Public Class RenameFile

    Private ReadOnly _folder As String
    Private ReadOnly _extension As String

    ''' <summary>
    ''' The path chosen in the dialog.
    ''' </summary>
    Public Property CheckedFilename As String

    ''' <param name="filePath">The file that exists.</param>
    ''' <param name="forDialog">True when the dialog is to be shown: the free name is put into
    ''' the name box.</param>
    Public Sub New(ByVal filePath As String, ByVal forDialog As Boolean)
        InitializeComponent()
        _folder = Path.GetDirectoryName(filePath)
        _extension = Path.GetExtension(filePath)
        If forDialog Then tbxName.Text = RenameFileName(Path.GetFileNameWithoutExtension(filePath))
    End Sub

    ''' <summary>
    ''' The name followed by the lowest number in brackets, from 1, that no file of the folder with
    ''' the extension has: "report" gives "report(1)", or "report(2)" when that exists too.
    ''' </summary>
    Public Function RenameFileName(ByVal name As String) As String
        Dim number As Integer = 1
        Do While File.Exists(Path.Combine(_folder, name & "(" & number & ")" & _extension))
            number += 1
        Loop
        Return name & "(" & number & ")"
    End Function

    ''' <summary>
    ''' An empty name, or one a file has, keeps the dialog open with the name selected.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim filePath As String = Path.Combine(_folder, tbxName.Text.Trim() & _extension)
        If tbxName.Text.Trim().Length = 0 OrElse File.Exists(filePath) Then
            tbxName.Focus()
            tbxName.SelectAll()
            Return
        End If
        CheckedFilename = filePath
        DialogResult = DialogResult.OK
    End Sub

End Class
