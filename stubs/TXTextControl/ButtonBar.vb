' Stands in for the TX Text Control editor library (its ButtonBar): a plain formatting toolbar,
' built on the WinForms ToolStrip, that works on the TextControl bound to it.
Namespace TXTextControl

    ''' <summary>The buttons ButtonPositions can place after the bold, italic and underline buttons.</summary>
    Public Enum Button
        [Nothing]
        [New]
        Load
        Save
        Print
        Preview
        Cut
        Copy
        Paste
        Delete
        Undo
        Redo
        Find
        Replace
        SelectAll
    End Enum

    ''' <summary>
    ''' Bold, italic and underline buttons for the selection of the bound TextControl, then the
    ''' buttons of ButtonPositions. Only the buttons the editor carries out by itself are shown:
    ''' Load, Save, Print, Preview, Find, Replace and Nothing show no button.
    ''' </summary>
    Public Class ButtonBar
        Inherits ToolStrip

        Private _textControl As TextControl
        Private _positions As Button() = New Button() {}
        Private ReadOnly _bold As ToolStripButton
        Private ReadOnly _italic As ToolStripButton
        Private ReadOnly _underline As ToolStripButton

        Public Sub New()
            MyBase.New()
            _bold = AddStyleButton("B", FontStyle.Bold, Sub(s) s.Bold = Not s.Bold)
            _italic = AddStyleButton("I", FontStyle.Italic, Sub(s) s.Italic = Not s.Italic)
            _underline = AddStyleButton("U", FontStyle.Underline, Sub(s) s.Underline = If(s.Underline = 20992, 16912, 20992))
            Bind(Nothing)
        End Sub

        Public Property ButtonPositions As Button()
            Get
                Return _positions
            End Get
            Set(ByVal value As Button())
                _positions = value
                Do While Items.Count > 3
                    Items.RemoveAt(3)
                Loop
                Items.Add(New ToolStripSeparator())
                For Each kind As Button In value
                    Dim action As Action(Of TextControl) = ActionOf(kind)
                    If action IsNot Nothing Then Items.Add(New ToolStripButton(kind.ToString(), Nothing, Sub() If _textControl IsNot Nothing Then action(_textControl)))
                Next
                Bind(_textControl)
            End Set
        End Property

        ''' <summary>Binds the bar to an editor (Nothing disables its buttons); called by TextControl.ButtonBar.</summary>
        Friend Sub Bind(ByVal textControl As TextControl)
            _textControl = textControl
            For Each item As ToolStripItem In Items
                item.Enabled = textControl IsNot Nothing
            Next
            ShowSelectionState()
        End Sub

        ''' <summary>Checks the style buttons that apply to the selection.</summary>
        Friend Sub ShowSelectionState()
            Dim selection As Selection = If(_textControl Is Nothing, Nothing, _textControl.Selection)
            _bold.Checked = selection IsNot Nothing AndAlso selection.Bold
            _italic.Checked = selection IsNot Nothing AndAlso selection.Italic
            _underline.Checked = selection IsNot Nothing AndAlso selection.Underline = 20992
        End Sub

        Private Function AddStyleButton(ByVal caption As String, ByVal style As FontStyle, ByVal toggle As Action(Of Selection)) As ToolStripButton
            Dim item As New ToolStripButton(caption)
            item.Font = New Font(item.Font, style)
            AddHandler item.Click, Sub()
                                         If _textControl Is Nothing Then Return
                                         toggle(_textControl.Selection)
                                         ShowSelectionState()
                                     End Sub
            Items.Add(item)
            Return item
        End Function

        Private Shared Function ActionOf(ByVal kind As Button) As Action(Of TextControl)
            Select Case kind
                Case Button.[New] : Return Sub(t) t.ResetContents()
                Case Button.Cut : Return Sub(t) t.Cut()
                Case Button.Copy : Return Sub(t) t.Copy()
                Case Button.Paste : Return Sub(t) t.Paste()
                Case Button.Delete : Return Sub(t) t.Selection.Text = String.Empty
                Case Button.Undo : Return Sub(t) t.Undo()
                Case Button.Redo : Return Sub(t) t.Redo()
                Case Button.SelectAll : Return Sub(t) t.SelectAll()
            End Select
            Return Nothing
        End Function
    End Class

End Namespace
