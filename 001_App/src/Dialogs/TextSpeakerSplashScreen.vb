''' <summary>
''' Shown while the application starts, with its name and version; the main form closes it
''' (CloseSplashScreen).
''' </summary>
Public Class TextSpeakerSplashScreen

    Public Sub New()
        InitializeComponent()
        lblTitle.Text = Application.ProductName & " " & Application.ProductVersion
    End Sub

End Class
