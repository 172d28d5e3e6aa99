''' <summary>
''' Reads a text aloud with espeak-ng so it can be proofread by ear. start is True from Speak until
''' the reading ends by itself or StopSpeak ends it.
''' </summary>
Public Class ProofReader

    ''' <summary>
    ''' True while a reading runs.
    ''' </summary>
    Public start As Boolean
    Private _reader As Process

    ''' <summary>
    ''' Ends any reading and starts reading the text.
    ''' </summary>
    Public Sub Speak(ByVal text As String)
        StopSpeak()
        Dim info As New ProcessStartInfo("espeak-ng", "--stdin")
        info.UseShellExecute = False
        info.CreateNoWindow = True
        info.RedirectStandardInput = True
        info.RedirectStandardError = True
        _reader = New Process()
        _reader.StartInfo = info
        _reader.EnableRaisingEvents = True
        AddHandler _reader.Exited, AddressOf OnReadingEnded
        start = True
        _reader.Start()
        _reader.StandardInput.Write(text)
        _reader.StandardInput.Close()
    End Sub

    ''' <summary>
    ''' Ends the reading, if one runs, and clears start.
    ''' </summary>
    Public Sub StopSpeak()
        If _reader IsNot Nothing Then
            RemoveHandler _reader.Exited, AddressOf OnReadingEnded
            Try
                If Not _reader.HasExited Then _reader.Kill()
                _reader.WaitForExit()
            Catch ex As InvalidOperationException
            End Try
            _reader.Dispose()
            _reader = Nothing
        End If
        start = False
    End Sub

    Private Sub OnReadingEnded(ByVal sender As Object, ByVal e As EventArgs)
        start = False
    End Sub

End Class
