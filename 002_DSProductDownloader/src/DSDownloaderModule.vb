Imports System.IO
Imports System.Net
Imports Microsoft.Win32

Namespace Global.DSDownloader

    ''' <summary>
    ''' What the downloader is asked to do, read from the first command-line argument. Its value
    ''' lies outside the ProductIdentifier range, because any other number there names a product
    ''' to advertise.
    ''' </summary>
    Public Enum ActionType
        DownloadAndInstall = 100
    End Enum

    ''' <summary>
    ''' The products the downloader can advertise and launch, by the number given on the command line.
    ''' </summary>
    Public Enum ProductIdentifier
        SpeechEditor = 1
        VoiceInstaller = 2
        AudioConverter = 3
    End Enum

    ''' <summary>
    ''' The user interface language, read from the last command-line argument as a Windows LCID.
    ''' UsEnglishObsolete is the bare English language id (9) that older callers pass.
    ''' </summary>
    Public Enum CultureType
        UsEnglishObsolete = 9
        GermanGermany = 1031
        UsEnglish = 1033
        FrenchFrance = 1036
        ItalianItaly = 1040
        Portugese = 2070
        SpanishSpain = 3082
    End Enum

    Public Module DSDownloaderModule

        ''' <summary>
        ''' The registry key, under HKEY_CURRENT_USER, below which each product's installer writes a
        ''' subkey named after its ProductIdentifier member (e.g. Software\DSDownloader\SpeechEditor)
        ''' whose value "Path" is the full path of the product's executable. Mono keeps this registry
        ''' under ~/.mono/registry.
        ''' </summary>
        Private Const ProductsKey As String = "HKEY_CURRENT_USER\Software\DSDownloader\"

        ''' <summary>
        ''' Downloads link to path in a window titled title whose progress bar follows the download;
        ''' the window closes when the download ends. Refuses with a message, downloading nothing, when
        ''' the drive that holds path has less than minDiskSpaceRequired megabytes free.
        ''' </summary>
        Public Sub DownloadFile(ByVal title As String, ByVal link As String, ByVal path As String, _
                ByVal minDiskSpaceRequired As Integer)
            Dim fullPath As String = IO.Path.GetFullPath(path)
            ' The drive holding the path is the one with the longest root that starts it.
            Dim drive As DriveInfo = (From d In DriveInfo.GetDrives() _
                Where fullPath.StartsWith(d.Name, StringComparison.OrdinalIgnoreCase) _
                Order By d.Name.Length Descending).First()
            If drive.AvailableFreeSpace < CLng(minDiskSpaceRequired) * 1024 * 1024 Then
                MessageBox.Show(String.Format("{0} needs {1} MB of free space on {2}, which has {3} MB free.", _
                    title, minDiskSpaceRequired, drive.Name, drive.AvailableFreeSpace \ (1024 * 1024)), _
                    title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            Using form As New Form(), progress As New ProgressBar(), client As New WebClient()
                form.Text = title
                form.FormBorderStyle = FormBorderStyle.FixedDialog
                form.MaximizeBox = False
                form.MinimizeBox = False
                form.StartPosition = FormStartPosition.CenterScreen
                form.ClientSize = New Size(360, 50)
                progress.SetBounds(12, 14, 336, 23)
                form.Controls.Add(progress)
                AddHandler form.Shown, Sub() client.DownloadFileAsync(New Uri(link), fullPath)
                AddHandler form.FormClosing, Sub() client.CancelAsync()
                AddHandler client.DownloadProgressChanged, Sub(sender, e) progress.Value = e.ProgressPercentage
                AddHandler client.DownloadFileCompleted, _
                    Sub(sender, e)
                        If e.Error IsNot Nothing AndAlso Not e.Cancelled Then
                            MessageBox.Show(e.Error.Message, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                        form.Close()
                    End Sub
                form.ShowDialog()
            End Using
        End Sub

        ''' <summary>
        ''' Starts the installed product with the given command-line arguments. The executable is the
        ''' "Path" value its installer wrote under ProductsKey.
        ''' </summary>
        Public Sub LaunchProduct(ByVal product As ProductIdentifier, Optional ByVal arguments As String = "")
            Dim exePath As String = CStr(Registry.GetValue(ProductsKey & product.ToString(), "Path", Nothing))
            Process.Start(New ProcessStartInfo(exePath, arguments) With {.UseShellExecute = False})
        End Sub

        ''' <summary>
        ''' The name under which the product is shown to the user.
        ''' </summary>
        Public Function GetProductLongName(ByVal product As ProductIdentifier) As String
            Select Case product
                Case ProductIdentifier.SpeechEditor : Return "Speech Editor"
                Case ProductIdentifier.VoiceInstaller : Return "Voice Installer"
                Case ProductIdentifier.AudioConverter : Return "Audio Converter"
                Case Else : Throw New ArgumentOutOfRangeException("product")
            End Select
        End Function

    End Module

End Namespace
