''' <summary>
''' The app's hotkeys. There are no system-wide hotkeys here, so the hook filters the key-down
''' messages that reach the app's own windows and raises KeyPressed for a registered combination,
''' which then goes no further.
''' </summary>
Public Class KeyboardHook
    Implements IMessageFilter

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_SYSKEYDOWN As Integer = &H104

    ''' <summary>
    ''' Registered combinations as key plus Keys.Control and Keys.Alt bits. A key pressed with
    ''' Shift carries the Shift bit too, so it matches none of them.
    ''' </summary>
    Private ReadOnly _hotKeys As New HashSet(Of Keys)

    ''' <summary>
    ''' Raised on the UI thread when a registered combination is pressed.
    ''' </summary>
    Public Event KeyPressed As EventHandler(Of KeyPressedEventArgs)

    Public Sub New()
        Application.AddMessageFilter(Me)
    End Sub

    ''' <summary>
    ''' Registers a combination. A combination that is already registered throws, as a taken
    ''' system hotkey would.
    ''' </summary>
    Public Sub RegisterHotKey(ByVal modifier As Settings.Settings.ModifierKeys, ByVal key As Keys)
        If Not _hotKeys.Add(ToKeys(modifier) Or key) Then
            Throw New InvalidOperationException("The hot key is already registered.")
        End If
    End Sub

    ''' <summary>
    ''' Unregisters every combination.
    ''' </summary>
    Public Sub UnregisterHotKey()
        _hotKeys.Clear()
    End Sub

    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg <> WM_KEYDOWN AndAlso m.Msg <> WM_SYSKEYDOWN Then Return False
        Dim key As Keys = CType(m.WParam.ToInt32() And &HFFFF, Keys)
        Dim pressed As Keys = key Or (Control.ModifierKeys And (Keys.Control Or Keys.Alt Or Keys.Shift))
        If Not _hotKeys.Contains(pressed) Then Return False
        RaiseEvent KeyPressed(Me, New KeyPressedEventArgs(ToModifier(pressed), key))
        Return True
    End Function

    Private Shared Function ToKeys(ByVal modifier As Settings.Settings.ModifierKeys) As Keys
        Dim result As Keys = Keys.None
        If (modifier And Settings.Settings.ModifierKeys.Control) <> 0 Then result = result Or Keys.Control
        If (modifier And Settings.Settings.ModifierKeys.Alt) <> 0 Then result = result Or Keys.Alt
        Return result
    End Function

    Private Shared Function ToModifier(ByVal pressed As Keys) As Settings.Settings.ModifierKeys
        Dim result As Settings.Settings.ModifierKeys = 0
        If (pressed And Keys.Control) <> 0 Then result = result Or Settings.Settings.ModifierKeys.Control
        If (pressed And Keys.Alt) <> 0 Then result = result Or Settings.Settings.ModifierKeys.Alt
        Return result
    End Function

End Class

''' <summary>
''' The combination that raised KeyboardHook.KeyPressed.
''' </summary>
Public Class KeyPressedEventArgs
    Inherits EventArgs

    Public ReadOnly Modifier As Settings.Settings.ModifierKeys
    Public ReadOnly Key As Keys

    Public Sub New(ByVal modifier As Settings.Settings.ModifierKeys, ByVal key As Keys)
        Me.Modifier = modifier
        Me.Key = key
    End Sub
End Class
