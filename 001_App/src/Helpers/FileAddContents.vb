''' <summary>
''' What the file-add dialog shows for the file being added.
''' </summary>
Public Class FileAddContents

    Public ReadOnly fileType As String
    Public ReadOnly fileName As String
    Public ReadOnly fileSize As String
    ''' <summary>
    ''' The position text, for example the third file of seven.
    ''' </summary>
    Public ReadOnly numberOfFileAndOutOf As String

    Public Sub New(ByVal fileType As String, ByVal fileName As String, ByVal fileSize As String, ByVal numberOfFileAndOutOf As String)
        Me.fileType = fileType
        Me.fileName = fileName
        Me.fileSize = fileSize
        Me.numberOfFileAndOutOf = numberOfFileAndOutOf
    End Sub

End Class

''' <summary>
''' Created on every form load; the form reads nothing from it.
''' </summary>
Public Class FeedAudioValues
End Class
