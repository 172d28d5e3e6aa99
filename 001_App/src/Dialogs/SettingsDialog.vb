''' <summary>
''' The application settings: the language of the user interface, whether the spoken word is
''' highlighted and whether closing the window hides it in the tray. The languages are offered by
''' name and LanguageSelected gives the culture code of the one chosen, in the pairs the main form's
''' MapLanguageCode uses; on OK the highlight and tray choices go into the main form's settings.
''' </summary>
Public Class SettingsDialog

    Private Shared ReadOnly LanguageNames() As Integer = {21958, 21976, 21992, 22008, 22026, 22050}
    Private Shared ReadOnly LanguageCodes() As Integer = {21842, 21870, 21856, 21884, 21898, 21912}

    Private ReadOnly _main As MainForm = Application.OpenForms.OfType(Of MainForm)().First()

    ''' <summary>
    ''' Starts at the language in use (the first one when it is none of them).
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        For index As Integer = 0 To LanguageNames.Length - 1
            cbxLanguage.Items.Add(ResourceStrings.StringLookup.GetString(LanguageNames(index)))
            If ResourceStrings.StringLookup.GetString(LanguageCodes(index)) = _main.languageSelected Then cbxLanguage.SelectedIndex = index
        Next
        If cbxLanguage.SelectedIndex < 0 Then cbxLanguage.SelectedIndex = 0
        chkHighlightWord.Checked = _main.settings.highlightWord
        chkCloseMinimize.Checked = _main.settings.onCloseMinimize
    End Sub

    ''' <summary>
    ''' Culture code of the language chosen.
    ''' </summary>
    Public ReadOnly Property LanguageSelected As String
        Get
            Return ResourceStrings.StringLookup.GetString(LanguageCodes(cbxLanguage.SelectedIndex))
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        _main.settings.highlightWord = chkHighlightWord.Checked
        _main.settings.onCloseMinimize = chkCloseMinimize.Checked
        DialogResult = DialogResult.OK
    End Sub

End Class
