''' <summary>
''' One entry of the pronunciation list: the word, what is spoken instead, whether case must
''' match and whether the pronunciation is phoneme markup.
''' </summary>
Public Class PronunciationColumn

    Public word As String
    Public pronunciation As String
    Public caseMatch As Boolean
    Public phoneme As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A copy of another entry.
    ''' </summary>
    Public Sub New(ByVal source As PronunciationColumn)
        word = source.word
        pronunciation = source.pronunciation
        caseMatch = source.caseMatch
        phoneme = source.phoneme
    End Sub

End Class

''' <summary>
''' One pronunciation tag found in the spoken text: its word and pronunciation, its gap from the
''' end of the previous tag, and which occurrence of the word it is.
''' </summary>
Public Class PronunciationOrder

    Public ReadOnly word As String
    Public ReadOnly pronunciation As String
    Public ReadOnly position As Integer
    Public ReadOnly instance As Integer

    Public Sub New(ByVal word As String, ByVal pronunciation As String, ByVal position As Integer, ByVal instance As Integer)
        Me.word = word
        Me.pronunciation = pronunciation
        Me.position = position
        Me.instance = instance
    End Sub

End Class

''' <summary>
''' A stretch of the spoken text the word highlight must skip because a pronunciation replaced
''' the word there: where it starts and ends, how much longer it is than the word, the word's
''' length and the word's offset in the editor's text.
''' </summary>
Public Class SkipPositionHighlight

    Public ReadOnly startPosition As Integer
    Public ReadOnly endPosition As Integer
    Public ReadOnly extraLength As Integer
    Public ReadOnly wordLength As Integer
    Public ReadOnly wordPosition As Integer

    Public Sub New(ByVal startPosition As Integer, ByVal endPosition As Integer, ByVal extraLength As Integer, ByVal wordLength As Integer, ByVal wordPosition As Integer)
        Me.startPosition = startPosition
        Me.endPosition = endPosition
        Me.extraLength = extraLength
        Me.wordLength = wordLength
        Me.wordPosition = wordPosition
    End Sub

End Class

''' <summary>
''' Where one pronunciation entry's word occurs in the editor's text: the word, the offsets and
''' their count.
''' </summary>
Public Class StartHighLight

    Public ReadOnly word As String
    Public ReadOnly position As ArrayList
    Public ReadOnly count As Integer

    Public Sub New(ByVal word As String, ByVal position As ArrayList, ByVal count As Integer)
        Me.word = word
        Me.position = position
        Me.count = count
    End Sub

End Class
