Namespace DSHelpMenu

    ''' <summary>
    ''' The answers of the purchase-reminder window. Unknown stands for a way of closing it that
    ''' none of the other answers describes.
    ''' </summary>
    Public Enum DialogResults
        Unknown
        Purchase
        Register
        Postpone
        ContinueLimited
        Cancel
    End Enum

    ''' <summary>
    ''' The licence state the help menu shows, as the licensor reports it.
    ''' </summary>
    Public Class LicenserInfo
        Public Property IsLicenseActivated As Boolean
        Public Property UserName As String
    End Class

    ''' <summary>
    ''' The product details the help menu's about box shows.
    ''' </summary>
    Public Class ProductInfo
        Public Property ID As Integer
        Public Property Version As Double
        Public Property ShortName As String
        Public Property LongName As String
        Public Property ShowDirectXLink As Boolean
        Public Property ShowSystemInformationLink As Boolean
        Public Property ShowTechnicalSupportLink As Boolean
        Public Property SupportForumURL As String
        Public Property UserName As String
        Public Property SerialNumber As String
        Public Property IsRegistered As Boolean
        Public Property Icon As Bitmap
        Public Property Icon48 As Bitmap
        Public Property AboutDlgSideBarImage As Bitmap
    End Class

    ''' <summary>
    ''' The product's own texts for the purchase-reminder window.
    ''' </summary>
    Public Class PurchaseReminderStrings
        ''' <summary>
        ''' What the unregistered product withholds; the window's message.
        ''' </summary>
        Public Property LimitationString As String
    End Class

    ''' <summary>
    ''' One button of the quick-start window. A value type: the caller fills one instance and adds
    ''' a copy per button.
    ''' </summary>
    Public Structure QuickStartButtonInfo
        ''' <summary>
        ''' Returned as QuickStartDialogResult.ButtonClicked when the button is clicked.
        ''' </summary>
        Public ID As Integer
        Public Text As String
        Public Image As Bitmap
    End Structure

    ''' <summary>
    ''' What the quick-start window returns.
    ''' </summary>
    Public Class QuickStartDialogResult
        ''' <summary>
        ''' The ID of the clicked button, or -1 when the window was closed without one.
        ''' </summary>
        Public Property ButtonClicked As Integer = -1
        ''' <summary>
        ''' The state of the window's "Show at startup" box when it closed.
        ''' </summary>
        Public Property ShowAtStartup As Boolean
    End Class

End Namespace
