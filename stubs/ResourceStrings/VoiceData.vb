' Stands in for VoiceData.Initializer, which sets up the ResourceStrings string table for the
' Strings2 resources (App/Resources2/Strings2.Designer.vb).

Namespace VoiceData

    ''' <summary>
    ''' Sets up the string table before the Strings2 resources are read.
    ''' </summary>
    Public Class Initializer

        ''' <summary>
        ''' Marks the string table as set up.
        ''' </summary>
        Public Shared Sub Initialize()
            ResourceStrings.StringLookup.Initialized = True
        End Sub

    End Class

End Namespace
