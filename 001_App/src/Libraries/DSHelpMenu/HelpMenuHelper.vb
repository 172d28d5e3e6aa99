Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Threading

Namespace DSHelpMenu

    ''' <summary>
    ''' The help menu's shared services: the quick-start and purchase-reminder windows, the maker's
    ''' web pages, the update check and the menu item that launches the maker's products. The web
    ''' pages and the update service live under the address in the appSettings value
    ''' "HelpMenuWebAddress" (default http://127.0.0.1:8080/).
    ''' </summary>
    Public NotInheritable Class HelpMenuHelper

        Private Const DefaultWebAddress As String = "http://127.0.0.1:8080/"
        ''' <summary>
        ''' The product downloader's first argument that makes it launch a product.
        ''' </summary>
        Private Const DownloadAndInstall As Integer = 100
        ''' <summary>
        ''' The maker's products, by the product downloader's number for each, and their names.
        ''' </summary>
        Private Shared ReadOnly ProductIds As Integer() = {3, 2, 1}
        Private Shared ReadOnly ProductNames As String() = {"Audio Converter", "Voice Installer", "Speech Editor"}

        ''' <summary>
        ''' The registration state shown in the quick-start window, as last given to
        ''' UpdateRegistrationStatus.
        ''' </summary>
        Private Shared _licenser As New LicenserInfo()
        ''' <summary>
        ''' The language (a Windows LCID) the launched downloader shows, as last taken by
        ''' UpdateLocale; the invariant culture stands for US English.
        ''' </summary>
        Private Shared _languageId As Integer = LanguageOf(CultureInfo.CurrentUICulture)

        Private Sub New()
        End Sub

#Region "Web pages and updates"

        Private Shared Function WebAddress(ByVal page As String) As String
            Return If(ConfigurationManager.AppSettings("HelpMenuWebAddress"), DefaultWebAddress) & page
        End Function

        ''' <summary>
        ''' Hands the page's address to the system's handler (the web browser). A missing handler
        ''' is ignored.
        ''' </summary>
        Private Shared Sub OpenPage(ByVal page As String)
            Try
                Process.Start(WebAddress(page))
            Catch ex As Exception
            End Try
        End Sub

        Public Shared Sub OpenPricingPage()
            OpenPage("pricing")
        End Sub

        Public Shared Sub OpenOnlineResourcesPage()
            OpenPage("resources")
        End Sub

        Public Shared Sub OpenSupportForumPage()
            OpenPage("forum")
        End Sub

        Public Shared Sub OpenTechnicalSupportPage()
            OpenPage("support")
        End Sub

        Public Shared Sub OpenTalneVelNewsLetterPage()
            OpenPage("newsletter")
        End Sub

        ''' <summary>
        ''' Asks the update service (GET update?version=the running version) and shows its answer,
        ''' or why it could not be asked.
        ''' </summary>
        Public Shared Sub CheckForUpdates()
            Dim answer As String
            Try
                Using client As New WebClient()
                    answer = client.DownloadString(WebAddress("update?version=" & Uri.EscapeDataString(Application.ProductVersion)))
                End Using
            Catch ex As WebException
                answer = "The update service could not be reached: " & ex.Message
            End Try
            MessageBox.Show(answer, "Check for Updates", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

#End Region

#Region "Launch menu, icon, locale and registration"

        ''' <summary>
        ''' A new "Launch" menu item with one entry per product in ProductIds' order. An entry starts
        ''' the product downloader (appSettings "ProductDownloaderPath", default DSProductDownloader.exe
        ''' beside the app) with DownloadAndInstall, the product's number and the language.
        ''' </summary>
        Public Shared Function GetLaunchMenuItem() As ToolStripMenuItem
            Dim launchItem As New ToolStripMenuItem("Launch")
            For index As Integer = 0 To ProductIds.Length - 1
                Dim productId As Integer = ProductIds(index)
                launchItem.DropDownItems.Add(ProductNames(index), Nothing, Sub() LaunchProduct(productId))
            Next
            Return launchItem
        End Function

        Private Shared Sub LaunchProduct(ByVal productId As Integer)
            Dim downloader As String = If(ConfigurationManager.AppSettings("ProductDownloaderPath"), Path.Combine(Application.StartupPath, "DSProductDownloader.exe"))
            Try
                Process.Start(New ProcessStartInfo(downloader, String.Format("{0} {1} {2}", DownloadAndInstall, productId, _languageId)) With {.UseShellExecute = False})
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' The icon's 48x48 image (its nearest size, scaled to 48x48).
        ''' </summary>
        Public Shared Function Get48x48ProductIconImage(ByVal icon As Icon) As Bitmap
            Using sized As New Icon(icon, 48, 48), image As Bitmap = sized.ToBitmap()
                Return New Bitmap(image, 48, 48)
            End Using
        End Function

        ''' <summary>
        ''' Takes the calling thread's UI culture as the language of the products launched from now on.
        ''' </summary>
        Public Shared Sub UpdateLocale()
            _languageId = LanguageOf(Thread.CurrentThread.CurrentUICulture)
        End Sub

        Private Shared Function LanguageOf(ByVal culture As CultureInfo) As Integer
            Return If(culture.LCID = CultureInfo.InvariantCulture.LCID, 1033, culture.LCID)
        End Function

        ''' <summary>
        ''' Keeps the licence state the quick-start window shows from now on.
        ''' </summary>
        Public Shared Sub UpdateRegistrationStatus(ByVal info As LicenserInfo)
            _licenser = info
        End Sub

#End Region

#Region "Windows"

        ''' <summary>
        ''' Shows the quick-start window modally: a button per entry (image and text), the "Show at
        ''' startup" box set to showAtStartup (hidden when hideStartupOption) and the registration
        ''' state. Returns the clicked button's ID (-1 when closed without one) and the box's state.
        ''' </summary>
        Public Shared Function ShowQuickStartForm(ByVal buttons As List(Of QuickStartButtonInfo), ByVal showAtStartup As Boolean, ByVal hideStartupOption As Boolean) As QuickStartDialogResult
            Dim result As New QuickStartDialogResult()
            Using form As Form = NewDialog("Quick Start"), startup As New CheckBox(), status As New Label()
                Dim top As Integer = 12
                For Each info As QuickStartButtonInfo In buttons
                    Dim button As New Button()
                    button.Text = info.Text
                    button.Image = info.Image
                    button.Tag = info.ID
                    button.ImageAlign = ContentAlignment.MiddleLeft
                    button.TextImageRelation = TextImageRelation.ImageBeforeText
                    button.SetBounds(12, top, 320, Math.Max(36, If(info.Image Is Nothing, 0, info.Image.Height) + 8))
                    AddHandler button.Click, _
                        Sub(sender, e)
                            result.ButtonClicked = CInt(DirectCast(sender, Button).Tag)
                            form.Close()
                        End Sub
                    form.Controls.Add(button)
                    top = button.Bottom + 6
                Next
                startup.Text = "Show at startup"
                startup.Checked = showAtStartup
                startup.Visible = Not hideStartupOption
                startup.SetBounds(12, top, 320, 24)
                status.Text = If(_licenser.IsLicenseActivated, "Registered to " & _licenser.UserName, "Unregistered copy")
                status.SetBounds(12, top + 28, 320, 20)
                form.Controls.AddRange(New Control() {startup, status})
                form.ClientSize = New Size(344, top + 56)
                form.ShowDialog()
                result.ShowAtStartup = startup.Checked
            End Using
            Return result
        End Function

        ''' <summary>
        ''' Shows the purchase reminder modally with the limitation text and four answers. Purchase
        ''' also opens the pricing page; closing the window is Cancel.
        ''' </summary>
        Public Shared Function ShowPurchaseReminderForm(ByVal strings As PurchaseReminderStrings) As DialogResults
            Using form As Form = NewDialog("Purchase Reminder"), message As New Label()
                message.Text = strings.LimitationString
                message.SetBounds(12, 12, 436, 84)
                form.Controls.Add(message)
                Dim answers As DialogResult() = {DialogResult.Yes, DialogResult.OK, DialogResult.Retry, DialogResult.No}
                Dim texts As String() = {"Purchase", "Register", "Remind Me Later", "Continue Limited"}
                For index As Integer = 0 To answers.Length - 1
                    Dim button As New Button() With {.Text = texts(index), .DialogResult = answers(index)}
                    button.SetBounds(12 + index * 110, 104, 104, 28)
                    form.Controls.Add(button)
                Next
                form.ClientSize = New Size(460, 144)
                Select Case form.ShowDialog()
                    Case DialogResult.Yes
                        OpenPricingPage()
                        Return DialogResults.Purchase
                    Case DialogResult.OK
                        Return DialogResults.Register
                    Case DialogResult.Retry
                        Return DialogResults.Postpone
                    Case DialogResult.No
                        Return DialogResults.ContinueLimited
                    Case DialogResult.Cancel
                        Return DialogResults.Cancel
                    Case Else
                        Return DialogResults.Unknown
                End Select
            End Using
        End Function

        Private Shared Function NewDialog(ByVal title As String) As Form
            Return New Form() With {.Text = title, .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False, .MinimizeBox = False, .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterScreen}
        End Function

#End Region

    End Class

End Namespace
