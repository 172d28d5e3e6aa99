Namespace Settings

    ''' <summary>
    ''' One entry of the pronunciation table that Settings.pronunciationTableList keeps; stored
    ''' with the settings, hence serializable.
    ''' </summary>
    <Serializable()>
    Public Class PronunciationSettings
    End Class

End Namespace
