''' <summary>
''' The app's own dialogs, on the rules their jobs rest on.
''' </summary>
Public Class DialogsTests

    ''' <summary>
    ''' FindReplace works on its owner's editor: Find Next selects the next match, Replace All
    ''' replaces every match whatever its case.
    ''' </summary>
    <Fact>
    Public Sub FindReplaceFindsAndReplacesInTheOwnersEditor()
        Using owner As New Form(), editor As New DSTXControl()
            editor.Name = "txControlEditor"
            owner.Controls.Add(editor)
            owner.Show()
            editor.Text = "one two One three one"
            Using dialog As New FindReplace(1)
                dialog.Show(owner)
                Dim field As Func(Of String, Control) = Function(name) dialog.Controls.Find(name, True)(0)
                field("tbxFind").Text = "one"
                field("tbxReplace").Text = "1"
                CType(field("btnFindNext"), Button).PerformClick()
                Assert.Equal(0, editor.Selection.Start)
                CType(field("btnFindNext"), Button).PerformClick()
                Assert.Equal(8, editor.Selection.Start)
                CType(field("btnReplaceAll"), Button).PerformClick()
                Assert.Equal("1 two 1 three 1", editor.Text)
            End Using
        End Using
    End Sub

End Class
