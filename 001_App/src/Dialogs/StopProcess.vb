''' <summary>
''' Asks whether the running reading or conversion is to be stopped: Yes or No, with the question
''' the main form asks before it stops a running job. With chkDoNotAsk checked the answer is kept
''' in the main form's settings (doNotAskStopProcess, actionStopProcess), which the form then
''' follows without asking.
''' </summary>
Public Class StopProcess

    Public Sub New()
        InitializeComponent()
        lblMessage.Text = App.Resources2.Strings2.Message107()
        Text = App.Resources2.Strings2.Message182()
    End Sub

    Private Sub StopProcess_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If chkDoNotAsk.Checked Then
            Dim settings As Settings.Settings = Application.OpenForms.OfType(Of MainForm)().First().settings
            settings.doNotAskStopProcess = True
            settings.actionStopProcess = (DialogResult = DialogResult.Yes)
        End If
    End Sub

End Class
