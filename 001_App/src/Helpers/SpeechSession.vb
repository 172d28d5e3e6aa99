Namespace AppState

    ''' <summary>
    ''' State shared by the whole session: the default hotkeys, window states, the open file and
    ''' the flags of a running speech job.
    ''' </summary>
    Public NotInheritable Class SpeechSession

        ''' <summary>
        ''' Opens a file in the main window; the second instance of the app hands its command line
        ''' on through it.
        ''' </summary>
        Public Delegate Sub OpenFileCallbackHandler(ByVal filename As String, ByVal isFromPdf As Boolean, ByVal isLoadReminder As Boolean)

#Region "Default hotkeys"
        ''' <summary>
        ''' First choice of the hotkeys when no settings file exists: Ctrl+Alt with R (speak without
        ''' dialog), P (pause) and S (stop).
        ''' </summary>
        Public Shared ReadOnly DefaultDialogKey As Keys = Keys.R
        Public Shared ReadOnly DefaultPauseKey As Keys = Keys.P
        Public Shared ReadOnly DefaultStopKey As Keys = Keys.S
        Public Shared ReadOnly DefaultDialogModifier As Settings.Settings.ModifierKeys = Settings.Settings.ModifierKeys.Control Or Settings.Settings.ModifierKeys.Alt
        Public Shared ReadOnly DefaultPauseModifier As Settings.Settings.ModifierKeys = DefaultDialogModifier
        Public Shared ReadOnly DefaultStopModifier As Settings.Settings.ModifierKeys = DefaultDialogModifier
        ''' <summary>
        ''' Second choice, with the same keys, when the first combinations are taken: Alt alone.
        ''' </summary>
        Public Shared ReadOnly AlternateDialogModifier As Settings.Settings.ModifierKeys = Settings.Settings.ModifierKeys.Alt
        Public Shared ReadOnly AlternatePauseModifier As Settings.Settings.ModifierKeys = AlternateDialogModifier
        Public Shared ReadOnly AlternateStopModifier As Settings.Settings.ModifierKeys = AlternateDialogModifier
#End Region

        ''' <summary>
        ''' Background music level in percent of the voice's level.
        ''' </summary>
        Public Shared ReadOnly DefaultBackgroundMusicVolume As Integer = 30

        ''' <summary>
        ''' This build is not the premium edition, so the unactivated timer runs after a reading.
        ''' </summary>
        Public Shared ReadOnly IsPremiumVersion As Boolean

        Public Shared OpenFileCallback As OpenFileCallbackHandler
        Public Shared OpenedFileName As String = String.Empty
        Public Shared FromMainFile As String
        Public Shared LastText As String
        Public Shared InitialWindowState As FormWindowState = FormWindowState.Normal
        Public Shared LastWindowState As FormWindowState = FormWindowState.Normal
        Public Shared prevFormState As FormWindowState
        Public Shared ResumeOffset As Integer
        Public Shared DoNotCheckForChange As Boolean
        Public Shared EditingDocument As Boolean
        Public Shared IsInterrupted As Boolean
        Public Shared PausedForDialog As Boolean
        Public Shared pause_event As Boolean
        Public Shared StopRequested As Boolean
        Public Shared UserInterrupted As Boolean

    End Class

End Namespace
