''' <summary>
''' Edits the pronunciation list of the current voice: each word with what is spoken instead,
''' whether case must match and whether the pronunciation is phoneme markup. It opens on a copy of
''' the main form's pronunciationEditorList with InitialWord in the word box. Add puts the entry in
''' (replacing the one of the same word), Remove takes the selected one out. OK makes the copy the
''' form's pronunciationEditorList, which the speaking jobs apply, and keeps it in
''' settings.pronunciationTableList under the voice, which is saved with the settings.
''' </summary>
Public Class PronunciationEditor

    Private ReadOnly _main As MainForm = Application.OpenForms.OfType(Of MainForm)().First()
    Private _words As ArrayList

    ''' <summary>
    ''' Word put into the word box when the editor opens.
    ''' </summary>
    Public Property InitialWord As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub PronunciationEditor_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        _words = New ArrayList()
        If _main.pronunciationEditorList IsNot Nothing Then
            For Each column As PronunciationColumn In _main.pronunciationEditorList
                _words.Add(New PronunciationColumn(column))
            Next
        End If
        ShowWords()
        tbxWord.Text = InitialWord
        tbxPronunciation.Text = String.Empty
    End Sub

    Private Sub ShowWords()
        lvwWords.Items.Clear()
        For Each column As PronunciationColumn In _words
            lvwWords.Items.Add(New ListViewItem(New String() {column.word, column.pronunciation}))
        Next
    End Sub

    Private Sub lvwWords_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwWords.SelectedIndexChanged
        If lvwWords.SelectedIndices.Count = 0 Then Return
        Dim column As PronunciationColumn = CType(_words(lvwWords.SelectedIndices(0)), PronunciationColumn)
        tbxWord.Text = column.word
        tbxPronunciation.Text = column.pronunciation
        chkCaseMatch.Checked = column.caseMatch
        chkPhoneme.Checked = column.phoneme
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim word As String = tbxWord.Text.Trim()
        If word.Length = 0 OrElse tbxPronunciation.Text.Trim().Length = 0 Then Return
        Dim column As PronunciationColumn = _words.Cast(Of PronunciationColumn)().FirstOrDefault(Function(entry) entry.word = word)
        If column Is Nothing Then
            column = New PronunciationColumn()
            column.word = word
            _words.Add(column)
        End If
        column.pronunciation = tbxPronunciation.Text.Trim()
        column.caseMatch = chkCaseMatch.Checked
        column.phoneme = chkPhoneme.Checked
        ShowWords()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        If lvwWords.SelectedIndices.Count = 0 Then Return
        _words.RemoveAt(lvwWords.SelectedIndices(0))
        ShowWords()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim voice As String = _main.settings.voice
        Dim table As List(Of Settings.PronunciationSettings) = _main.settings.pronunciationTableList
        table.RemoveAll(Function(entry) entry.voice = voice)
        For Each column As PronunciationColumn In _words
            Dim entry As New Settings.PronunciationSettings()
            entry.voice = voice
            entry.word = column.word
            entry.pronunciation = column.pronunciation
            entry.caseMatch = column.caseMatch
            entry.phoneme = column.phoneme
            table.Add(entry)
        Next
        _main.pronunciationEditorList = _words
        DialogResult = DialogResult.OK
    End Sub

End Class
