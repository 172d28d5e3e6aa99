''' <summary>
''' Asks for the name of a new bookmark (tbxInput) or for one of the document's bookmarks
''' (cboGoto, filled from the main form's bookmarkList with the first one chosen).
''' </summary>
Public Class BookMarkDialog

    ''' <summary>
    ''' What the dialog asks for.
    ''' </summary>
    Public Enum Options
        AddBookmark
        GotoBookmark
    End Enum

    Public Sub New(ByVal mode As Options)
        InitializeComponent()
        If mode = Options.GotoBookmark Then
            Text = "Go To Bookmark"
            tbxInput.Visible = False
            cboGoto.Visible = True
            cboGoto.Items.AddRange(Application.OpenForms.OfType(Of MainForm)().First().bookmarkList.ToArray())
            If cboGoto.Items.Count > 0 Then cboGoto.SelectedIndex = 0
        End If
    End Sub

End Class
