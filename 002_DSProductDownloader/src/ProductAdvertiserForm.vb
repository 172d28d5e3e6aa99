Namespace Global.DSDownloader

    ''' <summary>
    ''' The modal window that presents a product, named by the title it is given.
    ''' </summary>
    Public Class ProductAdvertiserForm

        ''' <summary>
        ''' Shows title (the product's display name) as the window's caption and its heading.
        ''' </summary>
        Public Sub New(ByVal title As String)
            InitializeComponent()
            Me.Text = title
            lblProductTitle.Text = title
        End Sub

    End Class

End Namespace
