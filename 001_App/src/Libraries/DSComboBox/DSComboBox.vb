Namespace DSComboBox

    ''' <summary>
    ''' The voice combo box. With an owner-draw DrawMode each item is drawn with its ImageList
    ''' image (DSComboBoxItem.ImageIndex) before its text, and with ShowToolTip the highlighted
    ''' item's full text shows as a tooltip while the list is open.
    ''' </summary>
    Public Class DSComboBox
        Inherits ComboBox

        Private ReadOnly _toolTip As New ToolTip()

        Public Property ImageList As ImageList
        Public Property ShowToolTip As Boolean

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim text As String = GetItemText(Items(e.Index))
                Dim item As DSComboBoxItem = TryCast(Items(e.Index), DSComboBoxItem)
                Dim left As Integer = e.Bounds.Left
                If ImageList IsNot Nothing AndAlso item IsNot Nothing AndAlso item.ImageIndex >= 0 AndAlso item.ImageIndex < ImageList.Images.Count Then
                    ImageList.Draw(e.Graphics, left, e.Bounds.Top + (e.Bounds.Height - ImageList.ImageSize.Height) \ 2, item.ImageIndex)
                    left += ImageList.ImageSize.Width + 2
                End If
                TextRenderer.DrawText(e.Graphics, text, e.Font, New Rectangle(left, e.Bounds.Top, e.Bounds.Right - left, e.Bounds.Height), e.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                If ShowToolTip AndAlso DroppedDown AndAlso (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    _toolTip.Show(text, Me, Width, Height + e.Bounds.Top)
                End If
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnDropDownClosed(ByVal e As EventArgs)
            _toolTip.Hide(Me)
            MyBase.OnDropDownClosed(e)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _toolTip.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

    ''' <summary>
    ''' An entry of the voice combo box: its text and the index of its image in the box's
    ''' ImageList (-1 for none). It equals its own text, so the box's SelectedItem can be set to a
    ''' voice name.
    ''' </summary>
    Public Class DSComboBoxItem
        Public Property Text As String
        Public Property ImageIndex As Integer

        Public Sub New(ByVal text As String, Optional ByVal imageIndex As Integer = -1)
            Me.Text = text
            Me.ImageIndex = imageIndex
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return obj IsNot Nothing AndAlso String.Equals(Text, obj.ToString(), StringComparison.Ordinal)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return If(Text, String.Empty).GetHashCode()
        End Function
    End Class

End Namespace
