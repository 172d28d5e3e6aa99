' Stands in for ErrorReporter.BugReporter, the crash-report window that sends reports to the
' vendor's report server. The server is not here: Send writes the report to a text file in the
' report queue folder (application data\ErrorReporter\<queue name>, "Queue" by default).

Namespace ErrorReporter

    ''' <summary>
    ''' Shows the product and the exception, and on Send keeps the report as a file.
    ''' </summary>
    Public Class BugReporter
        Inherits Form

        Private Shared _queueFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ErrorReporter", "Queue")
        Private Shared _queueCount As Integer

        Private ReadOnly _productLabel As New Label()
        Private ReadOnly _iconBox As New PictureBox()
        Private ReadOnly _reportBox As New TextBox()
        Private ReadOnly _sendButton As New Button()
        Private ReadOnly _closeButton As New Button()
        Private _productName As String = ""
        Private _productVersion As String = ""
        Private _language As String = ""
        Private _context As String = ""
        Private _exception As Exception
        Private _isRegistered As Boolean

        ''' <summary>
        ''' Builds the window; appName is its title until a product name is set.
        ''' </summary>
        Public Sub New(ByVal appName As String)
            Text = appName
            ClientSize = New Size(480, 320)
            StartPosition = FormStartPosition.CenterScreen
            _iconBox.SetBounds(8, 8, 32, 32)
            _iconBox.SizeMode = PictureBoxSizeMode.StretchImage
            _productLabel.SetBounds(48, 8, 424, 32)
            _reportBox.SetBounds(8, 48, 464, 232)
            _reportBox.Multiline = True
            _reportBox.ReadOnly = True
            _reportBox.ScrollBars = ScrollBars.Both
            _reportBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            _sendButton.Text = "Send"
            _sendButton.SetBounds(316, 288, 75, 24)
            _closeButton.Text = "Close"
            _closeButton.SetBounds(397, 288, 75, 24)
            _sendButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            _closeButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            _closeButton.DialogResult = DialogResult.Cancel
            CancelButton = _closeButton
            AddHandler _sendButton.Click, AddressOf OnSendClick
            Controls.AddRange(New Control() {_iconBox, _productLabel, _reportBox, _sendButton, _closeButton})
        End Sub

        Public Property ProductId As String

        Public Shadows Property ProductName As String
            Get
                Return _productName
            End Get
            Set(ByVal value As String)
                _productName = value
                ShowProduct()
            End Set
        End Property

        Public Shadows Property ProductVersion As String
            Get
                Return _productVersion
            End Get
            Set(ByVal value As String)
                _productVersion = value
                ShowProduct()
            End Set
        End Property

        ''' <summary>
        ''' The product's icon, shown in the window and as its icon.
        ''' </summary>
        Public Property ProductIcon As Icon
            Get
                Return Icon
            End Get
            Set(ByVal value As Icon)
                Icon = value
                _iconBox.Image = If(value Is Nothing, Nothing, value.ToBitmap())
            End Set
        End Property

        Private Sub ShowProduct()
            _productLabel.Text = _productName & " " & _productVersion
        End Sub

        ''' <summary>
        ''' Makes the queue that later reports are written to, a folder of that name, and returns
        ''' its number.
        ''' </summary>
        Public Function CreateQueue(ByVal name As String) As Integer
            _queueFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ErrorReporter", name)
            Directory.CreateDirectory(_queueFolder)
            _queueCount += 1
            Return _queueCount
        End Function

        ''' <summary>
        ''' Records the language the user chose; it goes into the report.
        ''' </summary>
        Public Sub UpdateLocale(ByVal language As String)
            _language = language
        End Sub

        ''' <summary>
        ''' Takes the exception to report, where it happened and the licence state, and shows it.
        ''' </summary>
        Public Sub AcceptException(ByVal context As String, ByVal ex As Exception, ByVal isRegistered As Boolean)
            _context = context
            _exception = ex
            _isRegistered = isRegistered
            _reportBox.Text = BuildReport()
        End Sub

        Private Function BuildReport() As String
            Return "Product: " & _productName & " (" & ProductId & ") " & _productVersion & vbCrLf &
                "Registered: " & _isRegistered & vbCrLf &
                "Language: " & _language & vbCrLf &
                "Date: " & DateTime.Now.ToString("u") & vbCrLf &
                "Context: " & _context & vbCrLf & vbCrLf &
                If(_exception Is Nothing, "", _exception.ToString())
        End Function

        ''' <summary>
        ''' Writes the report to a new file in the queue folder and closes the window.
        ''' </summary>
        Private Sub OnSendClick(ByVal sender As Object, ByVal e As EventArgs)
            Directory.CreateDirectory(_queueFolder)
            File.WriteAllText(Path.Combine(_queueFolder, "BugReport-" & DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & ".txt"), BuildReport())
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
