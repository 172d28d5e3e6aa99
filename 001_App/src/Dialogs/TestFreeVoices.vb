Imports System.Reflection

''' <summary>
''' Plays a voice sample from the moment it is made; the form is never shown. There is no sound
''' device, so the sample is a PlaybackClock over the file's duration, read through mediaSeeking.
''' At its end EC_COMPLETE is queued on mediaEvent and WM_GRAPHNOTIFY handed to the main form, as
''' a DirectShow graph notifies its window.
''' </summary>
Public Class TestFreeVoices

    ''' <summary>
    ''' Duration and position of the sample. Nothing after ReleaseComObjects.
    ''' </summary>
    Public mediaSeeking As DirectShowLib.IMediaSeeking
    ''' <summary>
    ''' Queue of the sample's end event. Nothing after ReleaseComObjects.
    ''' </summary>
    Public mediaEvent As ConvertToMp3.EncodeEvents

    Private ReadOnly _clock As PlaybackClock
    Private ReadOnly _window As MainForm

    ''' <param name="filePath">The sample; a file whose duration can't be read throws.</param>
    ''' <param name="window">The form notified at the end.</param>
    Public Sub New(ByVal filePath As String, ByVal window As MainForm)
        InitializeComponent()
        _window = window
        _clock = New PlaybackClock(filePath)
        mediaSeeking = _clock
        mediaEvent = New ConvertToMp3.EncodeEvents()
        _clock.Start()
        tmrEnd.Start()
    End Sub

    ''' <summary>
    ''' Stops the sample and drops mediaSeeking and mediaEvent.
    ''' </summary>
    Public Sub ReleaseComObjects()
        tmrEnd.Stop()
        _clock.Stop()
        mediaSeeking = Nothing
        mediaEvent = Nothing
    End Sub

    Private Sub tmrEnd_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrEnd.Tick
        If Not _clock.Ended Then Return
        tmrEnd.Stop()
        mediaEvent.Add(ConvertToMp3.EC_COMPLETE)
        Dim message As Message = Message.Create(_window.Handle, MainForm.WM_GRAPHNOTIFY, IntPtr.Zero, IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(_window, New Object() {message})
    End Sub

End Class
