''' <summary>
''' Finds text in the editor of the form that shows it (its txControlEditor) and, in mode 1,
''' replaces it; mode 0 shows only the find part. Find Next selects the next match after the
''' selection, or the first one when none follows. Replace puts the replacement over a selected
''' match and finds the next; Replace All replaces every match. Case is ignored.
''' </summary>
Public Class FindReplace

    Private _editor As TXTextControl.TextControl

    ''' <param name="mode">0 find, 1 find and replace.</param>
    Public Sub New(ByVal mode As Integer)
        InitializeComponent()
        If mode = 0 Then
            Text = "Find"
            lblReplace.Visible = False
            tbxReplace.Visible = False
            btnReplace.Visible = False
            btnReplaceAll.Visible = False
        End If
    End Sub

    Private Sub FindReplace_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        _editor = CType(Owner.Controls.Find("txControlEditor", True)(0), TXTextControl.TextControl)
    End Sub

    ''' <summary>
    ''' Selects the next match; False when the text has none.
    ''' </summary>
    Private Function FindNext() As Boolean
        Dim start As Integer = _editor.Selection.Start + _editor.Selection.Text.Length
        If _editor.Find(tbxFind.Text, start, TXTextControl.FindOptions.None) >= 0 Then Return True
        Return start > 0 AndAlso _editor.Find(tbxFind.Text, 0, TXTextControl.FindOptions.None) >= 0
    End Function

    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFindNext.Click
        If tbxFind.Text.Length > 0 AndAlso Not FindNext() Then ShowNotFound()
    End Sub

    Private Sub btnReplace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReplace.Click
        If tbxFind.Text.Length = 0 Then Return
        If String.Equals(_editor.Selection.Text, tbxFind.Text, StringComparison.OrdinalIgnoreCase) Then _editor.Selection.Text = tbxReplace.Text
        If Not FindNext() Then ShowNotFound()
    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReplaceAll.Click
        If tbxFind.Text.Length = 0 Then Return
        Dim position As Integer = _editor.Find(tbxFind.Text, 0, TXTextControl.FindOptions.None)
        Do While position >= 0
            _editor.Selection.Text = tbxReplace.Text
            position = _editor.Find(tbxFind.Text, position + tbxReplace.Text.Length, TXTextControl.FindOptions.None)
        Loop
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub ShowNotFound()
        MessageBox.Show(Me, "Text not found.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
