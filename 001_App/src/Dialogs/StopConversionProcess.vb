''' <summary>
''' Asks whether the running conversion is to be stopped: Yes or No. The question is the one the
''' main form asks before it stops a running job.
''' </summary>
Public Class StopConversionProcess

    Public Sub New()
        InitializeComponent()
        lblMessage.Text = App.Resources2.Strings2.Message107()
        Text = App.Resources2.Strings2.Message182()
    End Sub

End Class
