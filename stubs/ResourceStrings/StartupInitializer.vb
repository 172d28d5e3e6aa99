' Stands in for StartupInitializer, which sets up the ResourceStrings string table when the
' application starts (StartupApp/MyApplication.vb).

''' <summary>
''' Sets up the string table before any string is looked up.
''' </summary>
Public Class StartupInitializer

    ''' <summary>
    ''' Marks the string table as set up.
    ''' </summary>
    Public Shared Sub Initialize()
        ResourceStrings.StringLookup.Initialized = True
    End Sub

End Class
