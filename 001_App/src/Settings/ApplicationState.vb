Namespace Settings

    ''' <summary>
    ''' Main window state, size and location, saved on exit (appState element) and restored when
    ''' the main form loads.
    ''' </summary>
    <Serializable()>
    Public Class ApplicationState

        Public Property MainWindowState As FormWindowState
        Public Property MainWindowSize As Size
        Public Property MainWindowLocation As Point

        ''' <summary>
        ''' Until a state is saved the window opens maximized, as the designer has it, and its
        ''' normal bounds are the primary screen's working area.
        ''' </summary>
        Public Sub New()
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            MainWindowState = FormWindowState.Maximized
            MainWindowSize = area.Size
            MainWindowLocation = area.Location
        End Sub

    End Class

End Namespace
