''' <summary>
''' Orders list view items by the text of one column, ascending or descending. Sizes such as
''' "900 KB" and "1.2 MB" are compared by the bytes they stand for, other texts alphabetically
''' without regard to case.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    Private Shared ReadOnly SizeUnits As String() = {"B", "KB", "MB", "GB"}
    Private ReadOnly _column As Integer
    Private ReadOnly _order As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        _column = column
        _order = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim first As String = CType(x, ListViewItem).SubItems(_column).Text
        Dim second As String = CType(y, ListViewItem).SubItems(_column).Text
        Dim firstSize, secondSize As Double
        Dim result As Integer
        If ReadSize(first, firstSize) AndAlso ReadSize(second, secondSize) Then
            result = firstSize.CompareTo(secondSize)
        Else
            result = String.Compare(first, second, StringComparison.CurrentCultureIgnoreCase)
        End If
        If _order = SortOrder.Descending Then result = -result
        Return result
    End Function

    ''' <summary>
    ''' Reads "number unit" (B, KB, MB or GB) as bytes.
    ''' </summary>
    Private Shared Function ReadSize(ByVal text As String, ByRef bytes As Double) As Boolean
        Dim parts As String() = text.Trim().Split(" "c)
        If parts.Length <> 2 OrElse Not Double.TryParse(parts(0), bytes) Then Return False
        Dim unit As Integer = Array.IndexOf(SizeUnits, parts(1).ToUpperInvariant())
        If unit < 0 Then Return False
        bytes *= 1024 ^ unit
        Return True
    End Function

End Class
