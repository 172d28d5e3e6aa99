Imports System.Globalization
Imports DSDownloader
Imports DSDownloader.DSDownloaderModule
Imports System.Threading

Module ProductDownloaderModule
    'Entry point
    Public Sub Main(ByVal args() As String)
        EnableVisualStyles()
        Try
            'Only run if there are arguments
            If args.Length > 0 Then
                SetCurrentCulture(args)
                ' The first argument must be numeric and does double duty: an ActionType here, and
                ' a ProductIdentifier for the advertiser when it is not DownloadAndInstall.
                Select Case CType(args(0), ActionType)
                    'Depending on the ActionType
                    Case ActionType.DownloadAndInstall
                        ShowProductDownloaderForm(args)
                    Case Else
                        ShowProductAdvertiserForm(GetProductLongName(CType(args(0), ProductIdentifier)))
                End Select
            End If
        Catch exc As Exception
            Console.Error.WriteLine(exc.Message)
            Environment.ExitCode = 1
        End Try
    End Sub

    Private Sub EnableVisualStyles()
        'Set the Application to use the XP Style
        Application.EnableVisualStyles()
        ' This must run before any window is created, which is why it comes first in Main.
        Application.SetCompatibleTextRenderingDefault(False)
    End Sub

    'Gets the Appropriate Culture Name
    Private Function GetCultureName(ByVal cultureType As CultureType) As String
        Select Case cultureType
            Case CultureType.UsEnglish, CultureType.UsEnglishObsolete : Return ""
            Case CultureType.FrenchFrance : Return "fr-FR"
            Case CultureType.GermanGermany : Return "de-DE"
            Case CultureType.ItalianItaly : Return "it-IT"
            Case CultureType.Portugese : Return "pt-PT"
            Case CultureType.SpanishSpain : Return "es-ES"
            Case Else : Throw New InvalidOperationException("cultureType")
        End Select
    End Function

    'Performs the file download
    Private Sub DownloadProduct(ByVal downloaderTitle As String, ByVal downloadLink As String, ByVal _
            downloadPath As String, ByVal minDiskSpaceRequired As Integer)
        DownloadFile(downloaderTitle, downloadLink, downloadPath, minDiskSpaceRequired)
    End Sub

    Private Function ApplyLocale(ByVal languageString As String) As CultureInfo
        Dim cultureInfo As CultureInfo = New CultureInfo(languageString)

        Thread.CurrentThread.CurrentCulture = cultureInfo
        Thread.CurrentThread.CurrentUICulture = cultureInfo
        Return cultureInfo
    End Function

    Private Sub ShowProductAdvertiserForm(ByVal title As String)
        Using dialog As New ProductAdvertiserForm(title)
            dialog.ShowDialog()
        End Using
    End Sub

    Private Sub SetCurrentCulture(ByVal args() As String)
        Dim culture As CultureType
        'Retrieve the language type if any.  
        'If none present the default is US English.
        Try
            ' With more than one argument the last is always the language. A non-numeric value
            ' falls back to US English, but an unlisted number makes GetCultureName throw and
            ' Main report it and exit with code 1.
            culture = CType(IIf(args.Length > 1, args(args.Length - 1), CultureType.UsEnglish), CultureType)
        Catch exc As InvalidCastException
            culture = CultureType.UsEnglish
        End Try

        'Display the UI in the selected language
        ApplyLocale(GetCultureName(culture))
    End Sub

    Private Sub ShowProductDownloaderForm(ByVal args() As String)
        ' The count includes the trailing language argument, so 3 launches with no arguments.
        ' Anything else downloads, reading title, link, path and minimum disk space from positions
        ' 1 to 4.
        Select Case args.Length
            Case 3 : LaunchProduct(CType(args(1), ProductIdentifier))
            Case 4 : LaunchProduct(CType(args(1), ProductIdentifier), args(2))
            ' Two launch arguments are joined with one space, so "a" and "b" become "a b".
            Case 5 : LaunchProduct(CType(args(1), ProductIdentifier), args(2) _
                        + " " + args(3))
            Case Else
                DownloadProduct(args(1), args(2), _
                    args(3), Convert.ToInt32(args(4)))
        End Select
    End Sub

End Module
