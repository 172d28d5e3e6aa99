''' <summary>
''' Value type holding three string fields, each Nothing until assigned; assignment copies all
''' three.
''' </summary>
Public Structure VoiceDetail
    Public VoiceType As String
    Public VoiceFile As String
    Public VoiceLink As String
End Structure
