''' <summary>
''' The main editor: a TXTextControl.TextControl whose default Item property writes speech markup
''' around the selected text.
''' </summary>
Public Class DSTXControl
    Inherits TXTextControl.TextControl

    ''' <summary>
    ''' Marks up the selected text, which stays selected with its markup. An empty key writes the
    ''' value (a pause or bookmark marker) in front of the selection. A key that is itself a tag is
    ''' the default tag the value stands in for: the value goes in front of the selection and the
    ''' key after it, so the default applies again after the selection. Any other key is a tag name
    ''' with, after a space, its attribute ("type" when none is given): Item("spell") = "all" gives
    ''' &lt;spell type="all"&gt;selection&lt;/spell&gt;.
    ''' </summary>
    Default Public WriteOnly Property Item(ByVal key As String) As String
        Set(ByVal value As String)
            Dim opening As String = value
            Dim closing As String = String.Empty
            If key.StartsWith("<") Then
                closing = key
            ElseIf key.Length > 0 Then
                Dim parts() As String = key.Split(" "c)
                opening = "<" & key & If(parts.Length = 1, " type", "") & "=""" & value & """>"
                closing = "</" & parts(0) & ">"
            End If
            Dim start As Integer = Selection.Start
            Dim marked As String = opening & Selection.Text & closing
            Selection.Text = marked
            [Select](start, marked.Length)
        End Set
    End Property

End Class
