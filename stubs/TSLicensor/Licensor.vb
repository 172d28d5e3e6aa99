' Stands in for TSLicensor.Licensor, the client of the vendor's licence server. The server is not
' here, so this stand-in always refuses: the product is never registered, every serial key is
' refused and deactivation fails.

Namespace TSLicensor

    ''' <summary>
    ''' Licence state of the product. Without the licence server nothing can be activated, so the
    ''' application stays in its unregistered mode.
    ''' </summary>
    Public Class Licensor

        Private ReadOnly _productName As String

        ''' <summary>
        ''' Creates the licensor for a product and version. displayMode is accepted as the callers
        ''' pass it; nothing is shown here.
        ''' </summary>
        Public Sub New(ByVal productName As String, ByVal version As String, ByVal displayMode As Boolean)
            _productName = productName
        End Sub

        ''' <summary>
        ''' True would tell the application to end at once. The licence is never checked against
        ''' a server here, so the application runs unregistered instead.
        ''' </summary>
        Public ReadOnly Property CanClose As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' No licence is ever activated, so there is no serial number.
        ''' </summary>
        Public ReadOnly Property SerialNumber As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Always False: no licence can be activated without the licence server.
        ''' </summary>
        Public Function IsRegistered() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' No licence is ever activated, so there is no registered user.
        ''' </summary>
        Public Function UserName() As String
            Return ""
        End Function

        ''' <summary>
        ''' Asks for a serial key and refuses it, since the licence server cannot confirm any key.
        ''' Always returns False.
        ''' </summary>
        Public Function OpenSerialKeyDlg(ByVal owner As Form) As Boolean
            Dim key As String = InputBox("Serial key:", _productName)
            If key <> "" Then
                MessageBox.Show(owner, "The licence server cannot be reached; the serial key was not accepted.", _productName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Return False
        End Function

        ''' <summary>
        ''' Always False: there is no activated licence, and no server to release it.
        ''' </summary>
        Public Function DeActivateLicense() As Boolean
            Return False
        End Function

    End Class

End Namespace
