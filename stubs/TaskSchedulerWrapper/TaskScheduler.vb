' Stands in for TaskSchedulerWrapper.TaskScheduler, the wrapper around the system task
' scheduler. There is no such host here: the reminder schedules are kept in an XML file under the
' user's application-data folder (TaskSchedulerWrapper\Schedules.xml), so that they outlive the
' process as the scheduler's tasks would.

Imports System.Xml.Serialization

Namespace TaskSchedulerWrapper

    ''' <summary>
    ''' One reminder schedule: at StartTime the application is to be started with
    ''' ReminderCommandLine and FileName. Serializable, so that it can be kept in the reminder list
    ''' the application saves.
    ''' </summary>
    <Serializable()>
    Public Class Schedule
        ''' <summary>
        ''' Name of the schedule; creating one with the same name replaces it.
        ''' </summary>
        Public Property Name As String
        ''' <summary>
        ''' The file the reminder opens.
        ''' </summary>
        Public Property FileName As String
        Public Property StartTime As DateTime
        ''' <summary>
        ''' Version of the application that created the schedule (set by CreateSchedule).
        ''' </summary>
        Public Property Version As String
    End Class

    ''' <summary>
    ''' Keeps the reminder schedules the application creates and removes.
    ''' </summary>
    Public Class TaskScheduler

        Private Shared ReadOnly StoreFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TaskSchedulerWrapper", "Schedules.xml")

        ''' <summary>
        ''' The switch a scheduled reminder starts the application with, followed by the file.
        ''' </summary>
        Public Shared ReadOnly Property ReminderCommandLine As String
            Get
                Return "/reminder"
            End Get
        End Property

        ''' <summary>
        ''' The schedules kept so far; an empty list when none were ever created.
        ''' </summary>
        Public Shared Function GetSchedules() As List(Of Schedule)
            If Not File.Exists(StoreFile) Then Return New List(Of Schedule)
            Using reader As New StreamReader(StoreFile)
                Return CType(New XmlSerializer(GetType(List(Of Schedule))).Deserialize(reader), List(Of Schedule))
            End Using
        End Function

        Private Shared Sub SaveSchedules(ByVal schedules As List(Of Schedule))
            Directory.CreateDirectory(Path.GetDirectoryName(StoreFile))
            Using writer As New StreamWriter(StoreFile)
                Dim serializer As New XmlSerializer(GetType(List(Of Schedule)))
                serializer.Serialize(writer, schedules)
            End Using
        End Sub

        ''' <summary>
        ''' Keeps the schedule for this version of the application, replacing one of the same name.
        ''' </summary>
        Public Shared Sub CreateSchedule(ByVal schedule As Schedule)
            Dim schedules As List(Of Schedule) = GetSchedules()
            schedules.RemoveAll(Function(s) s.Name = schedule.Name)
            schedule.Version = Application.ProductVersion
            schedules.Add(schedule)
            SaveSchedules(schedules)
        End Sub

        ''' <summary>
        ''' Removes the schedule of that name, if there is one.
        ''' </summary>
        Public Shared Sub RemoveSchedule(ByVal name As String)
            Dim schedules As List(Of Schedule) = GetSchedules()
            If schedules.RemoveAll(Function(s) s.Name = name) > 0 Then SaveSchedules(schedules)
        End Sub

        ''' <summary>
        ''' Removes the schedules that another version of the application created.
        ''' </summary>
        Public Shared Sub RemoveOlderVersionSchedules()
            Dim schedules As List(Of Schedule) = GetSchedules()
            If schedules.RemoveAll(Function(s) s.Version <> Application.ProductVersion) > 0 Then SaveSchedules(schedules)
        End Sub

        ''' <summary>
        ''' Creates again every schedule of the reminder list that is no longer kept. Items that are
        ''' not a Schedule are passed over.
        ''' </summary>
        Public Shared Sub CreateDeletedSchedules(ByVal reminderList As Object)
            If reminderList Is Nothing Then Return
            Dim names As List(Of String) = GetSchedules().Select(Function(s) s.Name).ToList()
            For Each item As Object In CType(reminderList, IEnumerable)
                Dim schedule As Schedule = TryCast(item, Schedule)
                If schedule IsNot Nothing AndAlso Not names.Contains(schedule.Name) Then
                    CreateSchedule(schedule)
                End If
            Next
        End Sub

    End Class

End Namespace
