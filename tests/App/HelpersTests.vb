Imports System.Globalization
Imports System.Threading

''' <summary>
''' The rules the app's helper classes give its jobs: list sorting, MP3 encoding, hotkeys and the
''' proof reader.
''' </summary>
Public Class HelpersTests

    Private Shared Function Run(ByVal fileName As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(fileName, arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Using tool As Process = Process.Start(info)
            tool.StandardError.ReadToEndAsync()
            Dim output As String = tool.StandardOutput.ReadToEnd()
            tool.WaitForExit()
            Assert.Equal(0, tool.ExitCode)
            Return output.Trim()
        End Using
    End Function

    ''' <summary>
    ''' Names sort alphabetically; sizes sort by the bytes they stand for, here descending.
    ''' </summary>
    <Fact>
    Public Sub ListViewItemComparerOrdersByColumnAndDirection()
        Dim items As ListViewItem() = {New ListViewItem({"", "beta.txt", "900 KB"}), New ListViewItem({"", "Alpha.txt", "1.5 MB"}), New ListViewItem({"", "gamma.txt", "12 KB"})}
        Array.Sort(items, New ListViewItemComparer(1, SortOrder.Ascending))
        Assert.Equal({"Alpha.txt", "beta.txt", "gamma.txt"}, items.Select(Function(item) item.SubItems(1).Text))
        Array.Sort(items, New ListViewItemComparer(2, SortOrder.Descending))
        Assert.Equal({"1.5 MB", "900 KB", "12 KB"}, items.Select(Function(item) item.SubItems(2).Text))
    End Sub

    ''' <summary>
    ''' Two spoken parts and longer background music become one MP3 as long as the parts, which
    ''' lame decodes again; the end is queued on mediaEvent and mediaPos reports the duration.
    ''' </summary>
    <Fact>
    Public Sub ConvertToMp3EncodesThePartsWithMusicUnderThem()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim first As String = Path.Combine(folder, "part1.wav")
        Dim second As String = Path.Combine(folder, "part2.wav")
        Dim music As String = Path.Combine(folder, "music.wav")
        Dim mp3 As String = Path.Combine(folder, "out.mp3")
        Run("sox", "-n -r 22050 -c 1 """ & first & """ synth 1.5 sine 300")
        Run("sox", "-n -r 22050 -c 1 """ & second & """ synth 1 sine 500")
        Run("sox", "-n -r 44100 -c 2 """ & music & """ synth 6 sine 200")
        Dim properties As New MainForm.Mp3property()
        properties.frequency = 22050
        properties.bitRate = 64
        properties.channelMode = DSMP3Encoder.MP3_MODE.MONO
        properties.preset = DSMP3Encoder.MP3_QUALITY_PRESET.LQP_HIGH_QUALITY
        Dim converter As New ConvertToMp3(String.Empty, music, mp3, properties, New List(Of String) From {first, second})
        Dim eventCode As Integer
        Dim waited As Integer = 0
        Do While converter.mediaEvent.GetEvent(eventCode, IntPtr.Zero, IntPtr.Zero, 0) <> 0 AndAlso waited < 60000
            Thread.Sleep(100)
            waited += 100
        Loop
        Assert.Equal(ConvertToMp3.EC_COMPLETE, eventCode)
        Dim duration, position As Double
        converter.mediaPos.get_Duration(duration)
        converter.mediaPos.get_CurrentPosition(position)
        Assert.Equal(2.5, duration, 2)
        Assert.Equal(duration, position, 2)
        converter.ReleaseComObjects()
        Dim decoded As String = Path.Combine(folder, "decoded.wav")
        Run("lame", "--decode """ & mp3 & """ """ & decoded & """")
        Assert.Equal(2.5, Double.Parse(Run("sox", "--i -D """ & decoded & """"), CultureInfo.InvariantCulture), 1)
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' A key-down of a registered combination raises KeyPressed and goes no further; other keys
    ''' pass.
    ''' </summary>
    <Fact>
    Public Sub KeyboardHookRaisesKeyPressedForRegisteredKey()
        Dim hook As New KeyboardHook()
        Dim pressed As New List(Of Keys)
        AddHandler hook.KeyPressed, Sub(sender As Object, e As KeyPressedEventArgs) pressed.Add(e.Key)
        hook.RegisterHotKey(CType(0, Settings.Settings.ModifierKeys), Keys.F5)
        Dim filter As IMessageFilter = hook
        Assert.True(filter.PreFilterMessage(Message.Create(IntPtr.Zero, &H100, New IntPtr(Keys.F5), IntPtr.Zero)))
        Assert.False(filter.PreFilterMessage(Message.Create(IntPtr.Zero, &H100, New IntPtr(Keys.F6), IntPtr.Zero)))
        Assert.Equal(Keys.F5, Assert.Single(pressed))
        Application.RemoveMessageFilter(hook)
    End Sub

    ''' <summary>
    ''' A combination registered twice fails, which the form takes as a hotkey conflict;
    ''' UnregisterHotKey frees it.
    ''' </summary>
    <Fact>
    Public Sub KeyboardHookRefusesATakenCombination()
        Dim hook As New KeyboardHook()
        hook.RegisterHotKey(Settings.Settings.ModifierKeys.Control Or Settings.Settings.ModifierKeys.Alt, Keys.P)
        Assert.Throws(Of InvalidOperationException)(Sub() hook.RegisterHotKey(Settings.Settings.ModifierKeys.Alt Or Settings.Settings.ModifierKeys.Control, Keys.P))
        hook.UnregisterHotKey()
        hook.RegisterHotKey(Settings.Settings.ModifierKeys.Control Or Settings.Settings.ModifierKeys.Alt, Keys.P)
        Application.RemoveMessageFilter(hook)
    End Sub

End Class
