''' <summary>
''' A message box as a form, so that the main form can hold it (messageBoxDlg) and close it when a
''' run ends: the text, the caption, the icon, and one button for each answer of the
''' MessageBoxButtons, the default one focused. The answer is the DialogResult.
''' </summary>
Public Class CustomMessageBox

    Public Sub New(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton)
        InitializeComponent()
        lblMessage.Text = text
        Me.Text = caption
        Select Case icon
            Case MessageBoxIcon.Error
                picIcon.Image = SystemIcons.Error.ToBitmap()
            Case MessageBoxIcon.Question
                picIcon.Image = SystemIcons.Question.ToBitmap()
            Case MessageBoxIcon.Warning
                picIcon.Image = SystemIcons.Warning.ToBitmap()
            Case MessageBoxIcon.Information
                picIcon.Image = SystemIcons.Information.ToBitmap()
        End Select
        Dim answers() As DialogResult
        Select Case buttons
            Case MessageBoxButtons.OKCancel
                answers = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore
                answers = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case MessageBoxButtons.YesNoCancel
                answers = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo
                answers = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.RetryCancel
                answers = {DialogResult.Retry, DialogResult.Cancel}
            Case Else
                answers = {DialogResult.OK}
        End Select
        For Each answer As DialogResult In answers
            Dim button As New Button()
            button.Text = answer.ToString()
            button.DialogResult = answer
            pnlButtons.Controls.Add(button)
            If answer = DialogResult.Cancel Then CancelButton = button
        Next
        ' Button1, Button2 and Button3 are 0, 256 and 512.
        ActiveControl = pnlButtons.Controls(CInt(defaultButton) \ 256)
    End Sub

End Class
