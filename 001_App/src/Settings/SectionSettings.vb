' Gathers the application's options into serializable sections whose properties match members of
' the flat Settings class by name and type. All sections but the miscellaneous one are structures,
' so assigning one copies its values, while MiscellaneousSettings is a class whose instances are
' shared by reference.
Namespace Settings

    ''' <summary>
    ''' The general options (voiceSettings element of the settings file). Value types: MainForm
    ''' fills a declared, never created variable field by field.
    ''' </summary>
    <Serializable()>
    Public Structure GeneralSettings
        Public Property font As String
        Public Property size As Integer
        Public Property highlightWord As Boolean
        Public Property onCloseMinimize As Boolean
        Public Property readNext As Boolean
        Public Property runWhenWindowsLaunch As Boolean
    End Structure

    <Serializable()>
    Public Structure VoiceSettings
        Public Property voice As String
        Public Property defaultVoice As String
        Public Property volume As Integer
        Public Property speed As Integer
        Public Property pitch As Integer
        Public Property mute As Boolean
        Public Property audioFormat As Integer
        Public Property destDir As String
    End Structure

    <Serializable()>
    Public Structure WaveSettings
        Public Property bitSize As Integer
        Public Property channel As Integer
        Public Property compressor As Integer
        Public Property frequency As Integer
    End Structure

    <Serializable()>
    Public Structure MP3Settings
        Public Property bitRate As Integer
        ''' <summary>
        ''' The mp3 prefix on channel and frequency keeps them apart from WaveSettings' own, since
        ''' the Settings class holds both pairs side by side.
        ''' </summary>
        Public Property mp3Channel As Integer
        Public Property mp3Frequency As Integer
        Public Property outputFormat As String
        Public Property quality As Integer
    End Structure

    <Serializable()>
    Public Structure BackgroundMusicSettings
        Public Property shouldBackMusic As Boolean
        Public Property backgroundMusicVolume As Integer
        Public Property backMusicPath As String
    End Structure

    ''' <summary>
    ''' Each key pairs with a modifier made of Settings.ModifierKeys flags, so Alt with Control is 1
    ''' Or 2, which is 3.
    ''' </summary>
    <Serializable()>
    Public Structure HotKeySettings
        Public Property disableHotKeys As Boolean
        Public Property playHotKey As Keys
        Public Property playHotModifier As Settings.ModifierKeys
        Public Property pauseHotKey As Keys
        Public Property pauseHotModifier As Settings.ModifierKeys
        Public Property stopHotKey As Keys
        Public Property stopHotModifier As Settings.ModifierKeys
        Public Property donotShowDlgHotKey As Keys
        Public Property donotShowDlgHotModifier As Settings.ModifierKeys
    End Structure

    ''' <summary>
    ''' The miscellaneous options; fileList is the list object itself, not a copy.
    ''' </summary>
    <Serializable()>
    Public Class MiscellaneousSettings
        Public Property actionStopProcess As Boolean
        Public Property askShowReplaceDialog As Boolean
        Public Property doNotAskStopProcess As Boolean
        Public Property doNotAskForIvonaVoice As Boolean
        Public Property quickStart As Boolean
        Public Property uiLanguage As String
        ''' <summary>
        ''' No initializer creates the list, so in a new instance it is Nothing until something
        ''' assigns one.
        ''' </summary>
        Public Property fileList As List(Of String)
    End Class

End Namespace
