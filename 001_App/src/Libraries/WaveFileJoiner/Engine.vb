Imports System.IO
Imports System.Text

Namespace WaveFileJoiner

    ''' <summary>
    ''' Joins the WAV parts of a long conversion, all of one format, into one WAV file.
    ''' </summary>
    Public Class Engine

        ''' <summary>
        ''' The data bytes Merge has copied since this was last set to 0. Merge adds every part's
        ''' audio to it and writes it as the joined file's data length, so callers set it to 0
        ''' before each Merge.
        ''' </summary>
        Public Shared GlobalDataLength As Long
        ''' <summary>
        ''' The message of the last failed Merge of any Engine. A later Merge that succeeds leaves
        ''' it in place.
        ''' </summary>
        Public Shared ErrorDetail As String

        ''' <summary>
        ''' Writes outputFile as the first part's format chunk and one data chunk holding the audio
        ''' of every part in order. A part's other chunks are skipped; a data chunk that claims more
        ''' than its file holds is taken to the file's end. On failure ErrorDetail takes the reason.
        ''' </summary>
        Public Sub Merge(ByVal inputFiles As String(), ByVal outputFile As String)
            Try
                Using output As New BinaryWriter(File.Create(outputFile))
                    Dim dataLengthAt As Long = -1
                    For Each part As String In inputFiles
                        Using input As New BinaryReader(File.OpenRead(part))
                            input.ReadBytes(12) ' "RIFF", length, "WAVE"
                            Do While input.BaseStream.Length - input.BaseStream.Position >= 8
                                Dim id As String = Encoding.ASCII.GetString(input.ReadBytes(4))
                                Dim size As Long = input.ReadUInt32()
                                If id = "fmt " AndAlso dataLengthAt < 0 Then
                                    output.Write(Encoding.ASCII.GetBytes("RIFF"))
                                    output.Write(0UI)
                                    output.Write(Encoding.ASCII.GetBytes("WAVEfmt "))
                                    output.Write(CUInt(size))
                                    output.Write(input.ReadBytes(CInt(size)))
                                    output.Write(Encoding.ASCII.GetBytes("data"))
                                    dataLengthAt = output.BaseStream.Position
                                    output.Write(0UI)
                                ElseIf id = "data" Then
                                    If dataLengthAt < 0 Then Throw New InvalidDataException(part & ": no format chunk before the data")
                                    Dim remaining As Long = Math.Min(size, input.BaseStream.Length - input.BaseStream.Position)
                                    GlobalDataLength += remaining
                                    Dim buffer(65535) As Byte
                                    Do While remaining > 0
                                        Dim count As Integer = input.Read(buffer, 0, CInt(Math.Min(buffer.Length, remaining)))
                                        output.Write(buffer, 0, count)
                                        remaining -= count
                                    Loop
                                    Exit Do
                                Else
                                    ' Chunks are padded to an even length.
                                    input.BaseStream.Seek(size + (size And 1), SeekOrigin.Current)
                                End If
                            Loop
                        End Using
                    Next
                    ' The lengths are 32-bit: the RIFF length counts everything after its own field.
                    output.BaseStream.Position = 4
                    output.Write(CUInt(Math.Min(output.BaseStream.Length - 8, UInteger.MaxValue)))
                    output.BaseStream.Position = dataLengthAt
                    output.Write(CUInt(Math.Min(GlobalDataLength, UInteger.MaxValue)))
                End Using
            Catch ex As Exception
                ErrorDetail = ex.Message
            End Try
        End Sub

    End Class

End Namespace
