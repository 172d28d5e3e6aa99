' Stands in for the ResourceStrings string table (StringLookup) that the application's hidden
' strings are read from. The table itself is not here: each key gives a stable token made from
' the key alone ("T" & key), never the hidden text.

Namespace ResourceStrings

    ''' <summary>
    ''' Looks up the application's hidden strings by key. Every function returns "T" followed by
    ''' the key, so the same key always gives the same token and different keys different ones.
    ''' </summary>
    Public Class StringLookup

        ''' <summary>
        ''' Set by StartupInitializer.Initialize and VoiceData.Initializer.Initialize.
        ''' </summary>
        Friend Shared Initialized As Boolean

        ''' <summary>
        ''' Token for the string stored under key.
        ''' </summary>
        Public Shared Function GetString(ByVal key As Integer) As String
            Return "T" & key
        End Function

        ''' <summary>
        ''' Token for the text stored under key; the same token as GetString.
        ''' </summary>
        Public Shared Function GetText(ByVal key As Integer) As String
            Return GetString(key)
        End Function

        ''' <summary>
        ''' Token for the resource name stored under key; the same token as GetString.
        ''' </summary>
        Public Shared Function EGVhfeBke9(ByVal key As Integer) As String
            Return GetString(key)
        End Function

    End Class

End Namespace
