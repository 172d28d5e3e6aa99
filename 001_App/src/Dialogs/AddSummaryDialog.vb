''' <summary>
''' Shown after a batch of files was opened with some of them left out: how many of the files
''' reached were left out, and each of them with the reason.
''' </summary>
Public Class AddSummaryDialog

    ''' <summary>
    ''' Number of files of the batch reached before it ended.
    ''' </summary>
    Public totalFiles As Integer

    Public Sub New(ByVal accessDeniedFiles As List(Of String), ByVal existingFiles As List(Of String), ByVal failedPdfFiles As List(Of String), ByVal invalidFiles As List(Of String), ByVal rejectedFiles As List(Of String))
        InitializeComponent()
        AddFiles(accessDeniedFiles, "Access denied")
        AddFiles(existingFiles, "Already open")
        AddFiles(failedPdfFiles, "PDF not read")
        AddFiles(invalidFiles, "Not found")
        AddFiles(rejectedFiles, "Not supported")
    End Sub

    Private Sub AddFiles(ByVal files As List(Of String), ByVal reason As String)
        If files Is Nothing Then Return
        For Each file As String In files
            lvwFiles.Items.Add(New ListViewItem(New String() {file, reason}))
        Next
    End Sub

    Private Sub AddSummaryDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblTotal.Text = String.Format("{0} of {1} files were not added.", lvwFiles.Items.Count, totalFiles)
    End Sub

End Class
