''' <summary>
''' The program's host object, in the role the My namespace's MyProject plays: the single-instance
''' application that runs the program (the default form instances come from My.Forms).
''' </summary>
Friend NotInheritable Class AppHost

    Private Shared _application As StartupApp.SingleInstanceApplication

    ''' <summary>
    ''' The single-instance application, created on first use.
    ''' </summary>
    Friend Shared ReadOnly Property Application() As StartupApp.SingleInstanceApplication
        Get
            If _application Is Nothing Then
                _application = New StartupApp.SingleInstanceApplication()
            End If
            Return _application
        End Get
    End Property

End Class
