Imports System.Reflection
Imports System.Xml.Linq

''' <summary>
''' The settings model through MainForm's own save and read code.
''' </summary>
Public Class SettingsTests

    Private Shared Function NewForm(ByVal xmlPath As String) As MainForm
        Dim form As New MainForm()
        GetType(MainForm).GetField("_defaultXmlPath", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, xmlPath)
        Return form
    End Function

    ''' <summary>
    ''' First start (no file) gives ResetSettingsToDefaults' values; a changed value is saved and
    ''' read back by a new form.
    ''' </summary>
    <Fact>
    Public Sub SettingsSurviveSaveAndRead()
        Dim xmlPath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Using form As MainForm = NewForm(xmlPath)
            form.XmlRead()
            Assert.Equal(75, form.settings.volume)
            Assert.Equal(8, form.settings.frequency)
            Assert.True(form.settings.highlightWord)
            Assert.True(form.settings.quickStart)
            form.settings.volume = 40
            form.settings.highlightWord = False
            GetType(MainForm).GetMethod("SaveApplicationState", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, Nothing)
        End Using
        Using form As MainForm = NewForm(xmlPath)
            form.XmlRead()
            Assert.Equal(40, form.settings.volume)
            Assert.False(form.settings.highlightWord)
            Assert.NotNull(form.settings.appState)
        End Using
    End Sub

    ''' <summary>
    ''' A reminder list written by SaveReminderXmlSettings comes back from its Base64 text; other
    ''' kinds of object are refused.
    ''' </summary>
    <Fact>
    Public Sub ReminderListSurvivesBase64()
        Dim xmlPath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Using form As MainForm = NewForm(xmlPath)
            Dim reminder As New Settings.ReminderSetting()
            reminder.ReminderList.Add("chapter1.txt")
            form.SaveReminderXmlSettings(reminder, xmlPath)
            Dim text As String = XDocument.Load(xmlPath).Root.Element("SettingList").Value
            Dim back As Settings.ReminderSetting = CType(form.DeserializeReminderFromString(text), Settings.ReminderSetting)
            Assert.Equal(New Object() {"chapter1.txt"}, back.ReminderList.ToArray())
            ' An object of a kind the app never writes there is not built.
            Using stream As New MemoryStream()
                Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                formatter.Serialize(stream, New Version(1, 2))
                Assert.Null(form.DeserializeReminderFromString(Convert.ToBase64String(stream.ToArray())))
            End Using
        End Using
    End Sub

End Class
