Namespace App.Resources2

    Partial Friend Class Strings2

        ''' <summary>
        ''' Address of the help pages.
        ''' </summary>
        Friend Shared Function HelpUrl() As String
            Return Strings2.ResourceManager.GetString("HelpUrl", Strings2.resourceCulture)
        End Function

        ''' <summary>
        ''' Address of the page where issues are reported.
        ''' </summary>
        Friend Shared Function IssuesLink() As String
            Return Strings2.ResourceManager.GetString("IssuesLink", Strings2.resourceCulture)
        End Function

        ''' <summary>
        ''' Status text shown while reading is paused.
        ''' </summary>
        Friend Shared Function PausedText() As String
            Return Strings2.ResourceManager.GetString("PausedText", Strings2.resourceCulture)
        End Function

        ''' <summary>
        ''' Caption of the voice-problem message.
        ''' </summary>
        Friend Shared Function VoiceIssueCaption() As String
            Return Strings2.ResourceManager.GetString("VoiceIssueCaption", Strings2.resourceCulture)
        End Function

        ''' <summary>
        ''' Address of the page that offers more voices.
        ''' </summary>
        Friend Shared Function VoicesPageUrl() As String
            Return Strings2.ResourceManager.GetString("VoicesPageUrl", Strings2.resourceCulture)
        End Function

        ''' <summary>
        ''' Address of the web site.
        ''' </summary>
        Friend Shared Function WebSiteLink() As String
            Return Strings2.ResourceManager.GetString("WebSiteLink", Strings2.resourceCulture)
        End Function

    End Class

End Namespace
