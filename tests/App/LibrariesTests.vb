Imports System.Text

''' <summary>
''' The maker's libraries as the app's jobs use them: joining the WAV parts of a long conversion
''' and the answers of the quick-start and purchase-reminder windows.
''' </summary>
Public Class LibrariesTests

    ''' <summary>
    ''' A 16-bit mono WAV at 22050 Hz holding data, with an extra chunk before the data when asked.
    ''' </summary>
    Private Shared Function WriteWave(ByVal filePath As String, ByVal data As Byte(), ByVal withListChunk As Boolean) As String
        Using writer As New BinaryWriter(File.Create(filePath))
            Dim extra As Integer = If(withListChunk, 12, 0)
            writer.Write(Encoding.ASCII.GetBytes("RIFF"))
            writer.Write(36 + extra + data.Length)
            writer.Write(Encoding.ASCII.GetBytes("WAVEfmt "))
            writer.Write(16)
            writer.Write(1S) : writer.Write(1S) : writer.Write(22050) : writer.Write(44100) : writer.Write(2S) : writer.Write(16S)
            If withListChunk Then
                writer.Write(Encoding.ASCII.GetBytes("LIST"))
                writer.Write(4)
                writer.Write(Encoding.ASCII.GetBytes("INFO"))
            End If
            writer.Write(Encoding.ASCII.GetBytes("data"))
            writer.Write(data.Length)
            writer.Write(data)
        End Using
        Return filePath
    End Function

    ''' <summary>
    ''' The joined file carries the data of all parts in order, and its RIFF and data lengths
    ''' match it.
    ''' </summary>
    <Fact>
    Public Sub JoinedWaveHoldsAllPartsWithMatchingLengths()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim first As Byte() = Enumerable.Range(0, 3000).Select(Function(i) CByte(i Mod 251)).ToArray()
        Dim second As Byte() = Enumerable.Range(0, 1000).Select(Function(i) CByte(i Mod 7)).ToArray()
        Dim parts As String() = {WriteWave(Path.Combine(folder, "1.wav"), first, False), WriteWave(Path.Combine(folder, "2.wav"), second, True)}
        Dim joined As String = Path.Combine(folder, "joined.wav")
        WaveFileJoiner.Engine.GlobalDataLength = 0
        Dim engine As New WaveFileJoiner.Engine()
        engine.Merge(parts, joined)
        Dim bytes As Byte() = File.ReadAllBytes(joined)
        Assert.Equal(4000L, WaveFileJoiner.Engine.GlobalDataLength)
        Assert.Equal("RIFF", Encoding.ASCII.GetString(bytes, 0, 4))
        Assert.Equal(bytes.Length - 8, BitConverter.ToInt32(bytes, 4))
        Assert.Equal("data", Encoding.ASCII.GetString(bytes, 36, 4))
        Assert.Equal(4000, BitConverter.ToInt32(bytes, 40))
        Assert.Equal(first.Concat(second).ToArray(), bytes.Skip(44).ToArray())
    End Sub

    ''' <summary>
    ''' Runs show while a timer, once the modal window is open, hands it to act.
    ''' </summary>
    Private Shared Function WhileOpen(Of T)(ByVal show As Func(Of T), ByVal act As Action(Of Form)) As T
        Using timer As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler timer.Tick, _
                Sub()
                    Dim window As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                    If window IsNot Nothing AndAlso window.Visible Then
                        timer.Stop()
                        act(window)
                    End If
                End Sub
            timer.Start()
            Return show()
        End Using
    End Function

    ''' <summary>
    ''' The quick-start button clicked comes back as its ID, with the startup box as the user left it.
    ''' </summary>
    <Fact>
    Public Sub QuickStartReturnsTheClickedButtonAndStartupChoice()
        Dim buttons As New List(Of DSHelpMenu.QuickStartButtonInfo)
        Dim info As DSHelpMenu.QuickStartButtonInfo = Nothing
        For id As Integer = 0 To 5
            info.ID = id
            info.Text = "Action " & id
            buttons.Add(info)
        Next
        Dim result As DSHelpMenu.QuickStartDialogResult = WhileOpen(
            Function() DSHelpMenu.HelpMenuHelper.ShowQuickStartForm(buttons, True, False),
            Sub(window)
                window.Controls.OfType(Of CheckBox)().Single().Checked = False
                window.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Action 3").PerformClick()
            End Sub)
        Assert.Equal(3, result.ButtonClicked)
        Assert.False(result.ShowAtStartup)
    End Sub

    ''' <summary>
    ''' The purchase reminder shows the limitation text and its "Remind Me Later" answer reaches
    ''' the caller as Postpone, the one answer that lets a job go on.
    ''' </summary>
    <Fact>
    Public Sub PurchaseReminderPostponeReachesTheCaller()
        Dim shown As String = Nothing
        Dim strings As New DSHelpMenu.PurchaseReminderStrings() With {.LimitationString = "Only 200 words are spoken."}
        Dim answer As DSHelpMenu.DialogResults = WhileOpen(
            Function() DSHelpMenu.HelpMenuHelper.ShowPurchaseReminderForm(strings),
            Sub(window)
                shown = window.Controls.OfType(Of Label)().Single().Text
                window.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Remind Me Later").PerformClick()
            End Sub)
        Assert.Equal(DSHelpMenu.DialogResults.Postpone, answer)
        Assert.Equal(strings.LimitationString, shown)
    End Sub

End Class
