Imports System.Runtime.InteropServices

''' <summary>
''' Windows calls for the opened-files list. They exist only on Windows; elsewhere they throw,
''' and the callers catch it.
''' </summary>
Public Class NativeMethods

    Public Class Win32

        <DllImport("uxtheme.dll", CharSet:=CharSet.Unicode)>
        Public Shared Function SetWindowTheme(ByVal hWnd As IntPtr, ByVal pszSubAppName As String, ByVal pszSubIdList As String) As Integer
        End Function

        <DllImport("user32.dll")>
        Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        End Function

    End Class

End Class

''' <summary>
''' LVM_SETCOLUMN for the list's sort icon.
''' </summary>
Public Class Win32Items

    ''' <summary>
    ''' A list view column description (Win32 LVCOLUMN).
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure LVCOLUMN
        Public mask As Integer
        Public fmt As Integer
        Public cx As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public pszText As String
        Public cchTextMax As Integer
        Public iSubItem As Integer
        Public iImage As Integer
        Public iOrder As Integer
    End Structure

    <DllImport("user32.dll", CharSet:=CharSet.Auto, EntryPoint:="SendMessage")>
    Private Shared Function SendMessageNative(ByVal hWnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As LVCOLUMN) As Integer
    End Function

    ''' <summary>
    ''' Sends the message on Windows; elsewhere there is no user32 and the header keeps its look (0).
    ''' </summary>
    Public Shared Function SendMessage(ByVal hWnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As LVCOLUMN) As Integer
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return 0
        Return SendMessageNative(hWnd, msg, wParam, lParam)
    End Function

End Class
