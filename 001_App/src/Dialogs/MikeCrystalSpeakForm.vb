''' <summary>
''' Shown while a voice sample plays (TestFreeVoices): the voice's name, and Close, after which
''' the main form stops the sample.
''' </summary>
Public Class MikeCrystalSpeakForm

    ''' <summary>
    ''' Set by the main form when the sample is of the add-on voice it links to.
    ''' </summary>
    Public Property IsIVONAVoice As Boolean

    Public Sub New(ByVal voiceName As String)
        InitializeComponent()
        lblVoice.Text = voiceName
    End Sub

End Class
