''' <summary>
''' The proof-reading voice. start is True while it reads; StopSpeak ends the reading, which the form
''' does before it starts a job of its own.
''' </summary>
Public Class ProofReader

    ''' <summary>
    ''' True while a reading runs.
    ''' </summary>
    Public start As Boolean

    ''' <summary>
    ''' Ends the reading and clears start.
    ''' </summary>
    Public Sub StopSpeak()
        start = False
    End Sub

End Class
