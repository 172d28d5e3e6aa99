Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Finds the icon registered for a file extension.
''' </summary>
Public Class IconExtractor

    ''' <summary>
    ''' Returns a new 16x16 (or 32x32 when largeIcon) copy of the icon named by the DefaultIcon key
    ''' of the extension's file type under HKEY_CLASSES_ROOT, or of the system's application icon
    ''' when none is registered. The caller disposes it.
    ''' </summary>
    Public Function GetDefaultIcon(ByVal extension As String, ByVal largeIcon As Boolean) As Icon
        Dim size As Integer = If(largeIcon, 32, 16)
        Dim iconFile As String = String.Empty
        Try
            Using typeKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(extension)
                Using iconKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(CStr(typeKey.GetValue("")) & "\DefaultIcon")
                    iconFile = Environment.ExpandEnvironmentVariables(CStr(iconKey.GetValue("")).Split(","c)(0).Trim(""""c))
                End Using
            End Using
        Catch ex As Exception
        End Try
        If File.Exists(iconFile) Then
            Using found As Icon = Icon.ExtractAssociatedIcon(iconFile)
                Return New Icon(found, size, size)
            End Using
        End If
        Return New Icon(SystemIcons.Application, size, size)
    End Function

End Class
