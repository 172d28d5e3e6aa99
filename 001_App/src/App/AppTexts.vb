''' <summary>
''' Texts of the main window that are not localized.
''' </summary>
Friend NotInheritable Class TSLang

    ''' <summary>
    ''' Title of the main window.
    ''' </summary>
    Friend Shared ReadOnly Property MainFormTitle() As String
        Get
            Return "Speech Editor"
        End Get
    End Property

End Class

''' <summary>
''' Fixed names used by the main window's code.
''' </summary>
Friend NotInheritable Class LanguagesString

    ''' <summary>
    ''' Name given to the main form's thread.
    ''' </summary>
    Friend Shared ReadOnly Property StringMainForm42() As String
        Get
            Return "MainForm"
        End Get
    End Property

End Class
