Namespace Dialogs

    ''' <summary>
    ''' Asks for the pitch the selected text is to be spoken with, in the range of the engine in use
    ''' (the ranges of the main form's pitch slider): -30 to 30 for engine 7, 56 to 225 otherwise.
    ''' It starts at the engine's pitch.
    ''' </summary>
    Public Class InsertPitchDialog

        Public Sub New(ByVal engine As Chant.SpeechKit.NChantTTS)
            InitializeComponent()
            If engine.GetNumberProperty(Chant.Shared.ChantNumberProperty.EngineInUse) = 7 Then
                nudPitch.Minimum = -30
                nudPitch.Maximum = 30
            Else
                nudPitch.Minimum = 56
                nudPitch.Maximum = 225
            End If
            nudPitch.Value = Math.Max(nudPitch.Minimum, Math.Min(nudPitch.Maximum, engine.GetNumberProperty(Chant.Shared.ChantNumberProperty.Pitch)))
        End Sub

        ''' <summary>
        ''' The pitch chosen.
        ''' </summary>
        Public ReadOnly Property PitchValue As Integer
            Get
                Return CInt(nudPitch.Value)
            End Get
        End Property

    End Class

End Namespace
