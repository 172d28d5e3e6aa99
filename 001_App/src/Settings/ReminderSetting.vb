Namespace Settings

    ''' <summary>
    ''' The scheduled reminders. SaveReminderXmlSettings writes it Base64 encoded (BinaryFormatter)
    ''' into the SettingList element and DeserializeReminderFromString reads it back, so every
    ''' item put in ReminderList must be serializable.
    ''' </summary>
    <Serializable()>
    Public Class ReminderSetting
        Public Property ReminderList As New ArrayList()
    End Class

End Namespace
