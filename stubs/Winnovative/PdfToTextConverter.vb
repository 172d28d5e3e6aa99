' Stands in for the Winnovative PDF to Text converter: it hands on to PdfPig, opening protected
' files with the user password.
Imports UglyToad.PdfPig
Imports UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor

Namespace Winnovative

    ''' <summary>
    ''' How the text of a page is laid out.
    ''' </summary>
    Public Enum TextLayout
        ''' <summary>The text in reading order.</summary>
        ReadingLayout
    End Enum

    ''' <summary>
    ''' Extracts the text of a PDF file.
    ''' </summary>
    Public Class PdfToTextConverter

        Public Property Layout As TextLayout
        ''' <summary>
        ''' Kept as given; nothing here reads it.
        ''' </summary>
        Public Property LicenseKey As String
        ''' <summary>
        ''' Password that opens a protected file.
        ''' </summary>
        Public Property UserPassword As String

        ''' <summary>
        ''' Returns the text of every page in reading order, one page after another. A protected
        ''' file opened without its password throws.
        ''' </summary>
        Public Function ConvertToText(ByVal pdfFilePath As String) As String
            Dim text As New System.Text.StringBuilder()
            Using document As PdfDocument = PdfDocument.Open(pdfFilePath, New ParsingOptions With {.Password = If(UserPassword, String.Empty)})
                For Each page In document.GetPages()
                    text.AppendLine(ContentOrderTextExtractor.GetText(page))
                Next
            End Using
            Return text.ToString()
        End Function

    End Class

End Namespace
