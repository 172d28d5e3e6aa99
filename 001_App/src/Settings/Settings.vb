Namespace Settings

    ''' <summary>
    ''' Everything the application keeps between runs. MainForm stores the whole object Base64
    ''' encoded (BinaryFormatter) in the SettingsDialog element of its settings file and reads it
    ''' back in XmlRead; ResetSettingsToDefaults fills it on first start.
    ''' </summary>
    <Serializable()>
    Public Class Settings

        ''' <summary>
        ''' Modifier flags of a global hot key, with the values RegisterHotKey takes, so that
        ''' Alt Or Control is one combination.
        ''' </summary>
        <Flags()>
        Public Enum ModifierKeys
            Alt = 1
            Control = 2
        End Enum

#Region "Voice"
        Public Property voice As String
        Public Property defaultVoice As String
        Public Property volume As Integer
        Public Property speed As Integer
        Public Property pitch As Integer
        Public Property mute As Boolean
        Public Property audioFormat As Integer
        Public Property destDir As String
#End Region

#Region "Wave and MP3 output"
        Public Property compressor As Integer
        Public Property frequency As Integer
        Public Property channel As Integer
        Public Property bitSize As Integer
        Public Property quality As Integer
        Public Property mp3Channel As Integer
        Public Property mp3Frequency As Integer
        Public Property bitRate As Integer
        Public Property outputFormat As String
#End Region

#Region "General"
        Public Property font As String
        Public Property size As Integer
        Public Property runWhenWindowsLaunch As Boolean
        Public Property onCloseMinimize As Boolean
        Public Property highlightWord As Boolean
        Public Property readNext As Boolean
#End Region

#Region "Background music"
        Public Property shouldBackMusic As Boolean
        Public Property backgroundMusicVolume As Integer
        Public Property backMusicPath As String
#End Region

#Region "Miscellaneous"
        Public Property askShowReplaceDialog As Boolean
        Public Property doNotAskStopProcess As Boolean
        Public Property actionStopProcess As Boolean
        Public Property doNotAskForIvonaVoice As Boolean
        Public Property quickStart As Boolean
        Public Property uiLanguage As String
        Public Property fileList As List(Of String)
        Public Property pronunciationTableList As List(Of PronunciationSettings)
#End Region

#Region "Hot keys"
        Public Property disableHotKeys As Boolean
        Public Property playHotKey As Keys
        Public Property playHotModifier As ModifierKeys
        Public Property pauseHotKey As Keys
        Public Property pauseHotModifier As ModifierKeys
        Public Property stopHotKey As Keys
        Public Property stopHotModifier As ModifierKeys
        Public Property donotShowDlgHotKey As Keys
        Public Property donotShowDlgHotModifier As ModifierKeys
#End Region

        ''' <summary>
        ''' Main window geometry; SaveApplicationState replaces it before every save.
        ''' </summary>
        Public Property appState As ApplicationState

        ''' <summary>
        ''' A new object already has a window state, so the form load can restore it on the first
        ''' start, before any settings file exists.
        ''' </summary>
        Public Sub New()
            appState = New ApplicationState()
        End Sub

    End Class

End Namespace
