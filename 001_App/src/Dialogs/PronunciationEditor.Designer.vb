Partial Class PronunciationEditor
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvwWords = New System.Windows.Forms.ListView
        Me.colWord = New System.Windows.Forms.ColumnHeader
        Me.colPronunciation = New System.Windows.Forms.ColumnHeader
        Me.lblWord = New System.Windows.Forms.Label
        Me.tbxWord = New System.Windows.Forms.TextBox
        Me.lblPronunciation = New System.Windows.Forms.Label
        Me.tbxPronunciation = New System.Windows.Forms.TextBox
        Me.chkCaseMatch = New System.Windows.Forms.CheckBox
        Me.chkPhoneme = New System.Windows.Forms.CheckBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvwWords
        '
        Me.lvwWords.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colWord, Me.colPronunciation})
        Me.lvwWords.FullRowSelect = True
        Me.lvwWords.HideSelection = False
        Me.lvwWords.Location = New System.Drawing.Point(12, 12)
        Me.lvwWords.MultiSelect = False
        Me.lvwWords.Name = "lvwWords"
        Me.lvwWords.Size = New System.Drawing.Size(396, 160)
        Me.lvwWords.View = System.Windows.Forms.View.Details
        '
        'colWord
        '
        Me.colWord.Text = "Word"
        Me.colWord.Width = 180
        '
        'colPronunciation
        '
        Me.colPronunciation.Text = "Pronunciation"
        Me.colPronunciation.Width = 200
        '
        'lblWord
        '
        Me.lblWord.Location = New System.Drawing.Point(12, 185)
        Me.lblWord.Name = "lblWord"
        Me.lblWord.Size = New System.Drawing.Size(90, 20)
        Me.lblWord.Text = "Word:"
        '
        'tbxWord
        '
        Me.tbxWord.Location = New System.Drawing.Point(108, 182)
        Me.tbxWord.Name = "tbxWord"
        Me.tbxWord.Size = New System.Drawing.Size(214, 20)
        '
        'lblPronunciation
        '
        Me.lblPronunciation.Location = New System.Drawing.Point(12, 213)
        Me.lblPronunciation.Name = "lblPronunciation"
        Me.lblPronunciation.Size = New System.Drawing.Size(90, 20)
        Me.lblPronunciation.Text = "Pronunciation:"
        '
        'tbxPronunciation
        '
        Me.tbxPronunciation.Location = New System.Drawing.Point(108, 210)
        Me.tbxPronunciation.Name = "tbxPronunciation"
        Me.tbxPronunciation.Size = New System.Drawing.Size(214, 20)
        '
        'chkCaseMatch
        '
        Me.chkCaseMatch.Location = New System.Drawing.Point(108, 238)
        Me.chkCaseMatch.Name = "chkCaseMatch"
        Me.chkCaseMatch.Size = New System.Drawing.Size(100, 20)
        Me.chkCaseMatch.Text = "Match case"
        '
        'chkPhoneme
        '
        Me.chkPhoneme.Location = New System.Drawing.Point(214, 238)
        Me.chkPhoneme.Name = "chkPhoneme"
        Me.chkPhoneme.Size = New System.Drawing.Size(108, 20)
        Me.chkPhoneme.Text = "Phonemes"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(328, 180)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(80, 26)
        Me.btnAdd.Text = "Add"
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(328, 208)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(80, 26)
        Me.btnRemove.Text = "Remove"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(242, 270)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(328, 270)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "Cancel"
        '
        'PronunciationEditor
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(420, 308)
        Me.Controls.Add(Me.lvwWords)
        Me.Controls.Add(Me.lblWord)
        Me.Controls.Add(Me.tbxWord)
        Me.Controls.Add(Me.lblPronunciation)
        Me.Controls.Add(Me.tbxPronunciation)
        Me.Controls.Add(Me.chkCaseMatch)
        Me.Controls.Add(Me.chkPhoneme)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PronunciationEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pronunciation"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lvwWords As System.Windows.Forms.ListView
    Friend WithEvents colWord As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPronunciation As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblWord As System.Windows.Forms.Label
    Friend WithEvents tbxWord As System.Windows.Forms.TextBox
    Friend WithEvents lblPronunciation As System.Windows.Forms.Label
    Friend WithEvents tbxPronunciation As System.Windows.Forms.TextBox
    Friend WithEvents chkCaseMatch As System.Windows.Forms.CheckBox
    Friend WithEvents chkPhoneme As System.Windows.Forms.CheckBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
