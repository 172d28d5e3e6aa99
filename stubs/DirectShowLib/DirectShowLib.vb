' Stands in for DirectShowLib (DirectShow .NET): the Windows media framework is not here, so these
' are the error helper and the media interfaces the app's own ConvertToMp3 and Media_Player
' implement to report position, duration and completion.
Imports System.Runtime.InteropServices

Namespace DirectShowLib

    ''' <summary>
    ''' HRESULT helper.
    ''' </summary>
    Public NotInheritable Class DsError
        ''' <summary>
        ''' Throws a COMException carrying hr when hr is a failure code (negative).
        ''' </summary>
        Public Shared Sub ThrowExceptionForHR(ByVal hr As Integer)
            If hr < 0 Then Throw New COMException("HRESULT 0x" & hr.ToString("X8"), hr)
        End Sub
    End Class

    ''' <summary>
    ''' Duration and position of a media stream in seconds; each returns an HRESULT.
    ''' </summary>
    Public Interface IMediaPosition
        Function get_Duration(ByRef plength As Double) As Integer
        Function get_CurrentPosition(ByRef pllTime As Double) As Integer
    End Interface

    ''' <summary>
    ''' Duration and position of a media stream in 100-nanosecond units; each returns an HRESULT.
    ''' </summary>
    Public Interface IMediaSeeking
        Function GetDuration(ByRef pDuration As Long) As Integer
        Function GetCurrentPosition(ByRef pCurrent As Long) As Integer
    End Interface

End Namespace
