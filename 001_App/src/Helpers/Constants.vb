''' <summary>
''' Fixed texts of the editor and file checks. The path separator and the start and end markers
''' of the editor's marked passages are the same hidden strings the form reads elsewhere. A
''' class rather than a module, so the names are not visible unqualified across the app.
''' </summary>
Public NotInheritable Class Constants

    Public Shared ReadOnly Property backsplace As String
        Get
            Return ResourceStrings.StringLookup.GetString(10218)
        End Get
    End Property

    ''' <summary>
    ''' Start marker of a marked passage (RemoveMarkers and SpeakNextChunk use the same string).
    ''' </summary>
    Public Shared ReadOnly Property NB_pause As String
        Get
            Return ResourceStrings.StringLookup.GetString(910)
        End Get
    End Property

    ''' <summary>
    ''' End marker of a marked passage.
    ''' </summary>
    Public Shared ReadOnly Property NB_endPause As String
        Get
            Return ResourceStrings.StringLookup.GetString(934)
        End Get
    End Property

    Public Const apostorphe As String = "'"
    Public Const comma As String = ","
    Public Const dotTempText As String = ".tmp"
    Public Const fileType_Doc As String = ".doc"
    Public Const fileType_Docx As String = ".docx"
    Public Const fileType_Html As String = ".html"
    Public Const fileType_mp3 As String = ".mp3"
    Public Const fileType_Wav As String = ".wav"
    Public Const fileType_Wma As String = ".wma"
    ''' <summary>
    ''' Opening and closing text of the phoneme markup the editor inserts.
    ''' </summary>
    Public Const phnLeft As String = "<phoneme"
    Public Const phnRight As String = ">"
    ''' <summary>
    ''' The media player process and the end of its window title, which starts with the file name.
    ''' </summary>
    Public Const processName As String = "wmplayer"
    Public Const windowMediapLayer As String = " - Windows Media Player"
    Public Const fileInUsePrefix As String = "The file "
    Public Const fileInUseSuffix As String = " is open in Windows Media Player. Close it and try again."

End Class
