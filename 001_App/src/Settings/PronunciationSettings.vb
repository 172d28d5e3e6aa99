Namespace Settings

    ''' <summary>
    ''' One entry of the pronunciation table that Settings.pronunciationTableList keeps; stored
    ''' with the settings, hence serializable.
    ''' </summary>
    <Serializable()>
    Public Class PronunciationSettings
        ''' <summary>
        ''' Voice the entry applies to.
        ''' </summary>
        Public voice As String
        ''' <summary>
        ''' Word as written in the text.
        ''' </summary>
        Public word As String
        ''' <summary>
        ''' Spoken form of the word.
        ''' </summary>
        Public pronunciation As String
        ''' <summary>
        ''' True when the word matches only with the same letter case.
        ''' </summary>
        Public caseMatch As Boolean
        ''' <summary>
        ''' True when the spoken form is phonetic markup rather than plain text.
        ''' </summary>
        Public phoneme As Boolean
    End Class

End Namespace
