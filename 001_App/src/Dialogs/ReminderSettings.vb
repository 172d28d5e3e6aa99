Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml

''' <summary>
''' Lists, creates and removes the reminders. A reminder is a TaskSchedulerWrapper.Schedule that
''' opens a file at a time; it is kept by the task scheduler and, in the Settings.ReminderSetting
''' of the reminder file, for the main form to create again when the scheduler has lost it.
''' </summary>
Public Class ReminderSettings

    ''' <summary>
    ''' The reminder file, written by the main form's SaveReminderXmlSettings.
    ''' </summary>
    Private Shared ReadOnly ReminderXmlPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.ProductName, "Reminder.xml")

    Private ReadOnly _reminder As Settings.ReminderSetting = ReadReminderFromXml()

    ''' <param name="reminderOptions">The main form's ReminderOptions; the reminders shown are
    ''' the ones of the reminder file.</param>
    Public Sub New(ByVal reminderOptions As Object)
        InitializeComponent()
        For Each schedule As TaskSchedulerWrapper.Schedule In _reminder.ReminderList
            AddItem(schedule)
        Next
    End Sub

    ''' <summary>
    ''' The reminders of the reminder file (the Base64 of a ReminderSetting in its SettingList
    ''' element); none when there is no file yet.
    ''' </summary>
    Public Shared Function ReadReminderFromXml() As Settings.ReminderSetting
        If Not File.Exists(ReminderXmlPath) Then Return New Settings.ReminderSetting()
        Dim document As New XmlDocument()
        document.Load(ReminderXmlPath)
        Using stream As New MemoryStream(Convert.FromBase64String(document.SelectSingleNode("//SettingList").InnerText))
            Return CType(New BinaryFormatter With {.Binder = New Settings.SettingsBinder()}.Deserialize(stream), Settings.ReminderSetting)
        End Using
    End Function

    Private Sub AddItem(ByVal schedule As TaskSchedulerWrapper.Schedule)
        Dim item As New ListViewItem(New String() {schedule.StartTime.ToString("g"), schedule.FileName})
        item.Tag = schedule
        lvwReminders.Items.Add(item)
    End Sub

    Private Sub SaveReminders()
        Application.OpenForms.OfType(Of MainForm)().First().SaveReminderXmlSettings(_reminder, ReminderXmlPath)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Using dialog As New OpenFileDialog()
            If dialog.ShowDialog(Me) = DialogResult.OK Then tbxFile.Text = dialog.FileName
        End Using
    End Sub

    ''' <summary>
    ''' Schedules the file chosen at the time chosen; nothing happens while no file is chosen.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        If Not File.Exists(tbxFile.Text) Then Return
        Dim schedule As New TaskSchedulerWrapper.Schedule()
        schedule.Name = Guid.NewGuid().ToString()
        schedule.FileName = tbxFile.Text
        schedule.StartTime = dtpTime.Value
        TaskSchedulerWrapper.TaskScheduler.CreateSchedule(schedule)
        _reminder.ReminderList.Add(schedule)
        AddItem(schedule)
        SaveReminders()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        If lvwReminders.SelectedItems.Count = 0 Then Return
        Dim item As ListViewItem = lvwReminders.SelectedItems(0)
        Dim schedule As TaskSchedulerWrapper.Schedule = CType(item.Tag, TaskSchedulerWrapper.Schedule)
        TaskSchedulerWrapper.TaskScheduler.RemoveSchedule(schedule.Name)
        _reminder.ReminderList.Remove(schedule)
        item.Remove()
        SaveReminders()
    End Sub

End Class
