''' <summary>
''' Key combinations that do not change the editor's text: the navigation keys alone or with
''' Shift and/or Ctrl, the modifier keys alone, the function keys, Escape, Caps Lock, Num Lock,
''' Ctrl+C and Ctrl+A. Each is held as CStr of its KeyData.
''' </summary>
Public Class InValidKeys

    ''' <summary>
    ''' Shared, because the form reads it through a field that is never given an instance.
    ''' </summary>
    Public Shared ReadOnly keysList As List(Of String) = CollectKeys()

    Private Shared Function CollectKeys() As List(Of String)
        Dim list As New List(Of String)
        For Each key As Keys In {Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown}
            For Each modifier As Keys In {Keys.None, Keys.Shift, Keys.Control, Keys.Shift Or Keys.Control}
                list.Add(CStr(key Or modifier))
            Next
        Next
        For Each key As Keys In {Keys.ShiftKey Or Keys.Shift, Keys.ControlKey Or Keys.Control, Keys.Menu Or Keys.Alt, Keys.Escape, Keys.CapsLock, Keys.NumLock, Keys.Control Or Keys.C, Keys.Control Or Keys.A}
            list.Add(CStr(key))
        Next
        For key As Keys = Keys.F1 To Keys.F12
            list.Add(CStr(key))
        Next
        Return list
    End Function

End Class
