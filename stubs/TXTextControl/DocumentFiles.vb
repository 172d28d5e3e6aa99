' Stands in for the TX Text Control editor library (its file filters, namespace TXTextControl.Tools):
' reads and writes the HTML, .docx (DocumentFormat.OpenXml) and PDF (PdfPig) files of the
' RichTextBox-based TextControl.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports UglyToad.PdfPig.Core
Imports UglyToad.PdfPig.Fonts.Standard14Fonts
Imports UglyToad.PdfPig.Writer

Namespace TXTextControl.Tools

    ''' <summary>A document read from a file: its text, its links and its named targets.</summary>
    Friend Class DocumentText
        Public ReadOnly Text As New StringBuilder
        Public ReadOnly Links As New List(Of HypertextLink)
        Public ReadOnly Targets As New Dictionary(Of String, Integer)

        Public Sub New(Optional ByVal plainText As String = "")
            Text.Append(plainText)
        End Sub

        ''' <summary>Starts a new line unless the text is empty or already ends one.</summary>
        Public Sub NewLine()
            If Text.Length > 0 AndAlso Text(Text.Length - 1) <> ControlChars.Lf Then Text.Append(ControlChars.Lf)
        End Sub
    End Class

    ''' <summary>The file filters of the editor.</summary>
    Public NotInheritable Class DocumentFiles

        Private Sub New()
        End Sub

#Region " HTML "

        ''' <summary>Writes each line of the text as an HTML paragraph.</summary>
        Friend Shared Function WriteHtml(ByVal text As String) As String
            ' Only the plain text is written, one paragraph per line, with no fonts, colours or
            ' other styles. The TX Text Control editor's HTML export keeps the document's
            ' formatting.
            Dim html As New StringBuilder("<!DOCTYPE html>" & vbLf & "<html><head><meta charset=""utf-8""></head><body>" & vbLf)
            For Each line As String In text.Split(ControlChars.Lf)
                html.Append("<p>").Append(If(line.Length = 0, "<br>", WebUtility.HtmlEncode(line))).Append("</p>").Append(vbLf)
            Next
            Return html.Append("</body></html>").Append(vbLf).ToString()
        End Function

        ''' <summary>
        ''' Reads the text of an HTML page by dropping its tags: block tags end lines, &lt;a href&gt;
        ''' gives links, and a name or id attribute gives a target.
        ''' </summary>
        Friend Shared Function ReadHtml(ByVal html As String) As DocumentText
            Dim doc As New DocumentText
            html = Regex.Replace(html, "<!--.*?-->|<![^>]*>|<(script|style|head)\b.*?</\1\s*>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            Dim position As Integer = 0
            Dim href As String = Nothing
            Dim linkStart As Integer = 0
            For Each tag As Match In Regex.Matches(html, "<(/?)([a-zA-Z][a-zA-Z0-9]*)([^>]*)>")
                AppendHtmlText(doc, html.Substring(position, tag.Index - position))
                position = tag.Index + tag.Length
                Dim name As String = tag.Groups(2).Value.ToLowerInvariant()
                Dim closing As Boolean = tag.Groups(1).Value = "/"
                Dim target As String = If(AttributeValue(tag.Groups(3).Value, "id"), AttributeValue(tag.Groups(3).Value, "name"))
                If target IsNot Nothing AndAlso Not closing Then doc.Targets(target) = doc.Text.Length
                Select Case name
                    Case "br"
                        doc.Text.Append(ControlChars.Lf)
                    Case "p", "div", "h1", "h2", "h3", "h4", "h5", "h6", "li", "tr", "table", "ul", "ol", "blockquote", "pre", "hr"
                        doc.NewLine()
                    Case "a"
                        If Not closing Then
                            href = AttributeValue(tag.Groups(3).Value, "href")
                            linkStart = doc.Text.Length
                        ElseIf href IsNot Nothing Then
                            doc.Links.Add(New HypertextLink(doc.Text.ToString(linkStart, doc.Text.Length - linkStart), linkStart, href))
                            href = Nothing
                        End If
                End Select
            Next
            AppendHtmlText(doc, html.Substring(position))
            Return doc
        End Function

        ''' <summary>Appends text between tags with its white space collapsed and its entities decoded.</summary>
        Private Shared Sub AppendHtmlText(ByVal doc As DocumentText, ByVal text As String)
            text = Regex.Replace(text, "\s+", " ")
            If doc.Text.Length = 0 OrElse doc.Text(doc.Text.Length - 1) = ControlChars.Lf Then text = text.TrimStart()
            doc.Text.Append(WebUtility.HtmlDecode(text))
        End Sub

        Private Shared Function AttributeValue(ByVal attributes As String, ByVal name As String) As String
            Dim found As Match = Regex.Match(attributes, "\b" & name & "\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
            If Not found.Success Then Return Nothing
            Return WebUtility.HtmlDecode(found.Groups(2).Value & found.Groups(3).Value & found.Groups(4).Value)
        End Function

#End Region

#Region " Word (.docx) "

        ''' <summary>Reads the paragraphs, hyperlinks and bookmarks of a .docx package.</summary>
        Friend Shared Function ReadDocx(ByVal data As Byte()) As DocumentText
            Dim doc As New DocumentText
            Using stream As New MemoryStream(data), word As WordprocessingDocument = WordprocessingDocument.Open(stream, False)
                Dim part As MainDocumentPart = word.MainDocumentPart
                For Each paragraph As Paragraph In part.Document.Body.Descendants(Of Paragraph)()
                    If doc.Text.Length > 0 Then doc.Text.Append(ControlChars.Lf)
                    For Each element As OpenXmlElement In paragraph.Descendants()
                        If TypeOf element Is Text Then
                            doc.Text.Append(element.InnerText)
                        ElseIf TypeOf element Is TabChar Then
                            doc.Text.Append(ControlChars.Tab)
                        ElseIf TypeOf element Is Break Then
                            doc.Text.Append(ControlChars.Lf)
                        ElseIf TypeOf element Is BookmarkStart Then
                            doc.Targets(CType(element, BookmarkStart).Name.Value) = doc.Text.Length
                        ElseIf TypeOf element Is Hyperlink Then
                            Dim link As Hyperlink = CType(element, Hyperlink)
                            Dim target As String = Nothing
                            If link.Id IsNot Nothing Then
                                target = part.HyperlinkRelationships.Where(Function(r) r.Id = link.Id.Value).Select(Function(r) r.Uri.OriginalString).FirstOrDefault()
                            ElseIf link.Anchor IsNot Nothing Then
                                target = "#" & link.Anchor.Value
                            End If
                            Dim linkText As String = String.Concat(link.Descendants(Of Text)().Select(Function(t) t.Text))
                            If target IsNot Nothing Then doc.Links.Add(New HypertextLink(linkText, doc.Text.Length, target))
                        End If
                    Next
                Next
            End Using
            Return doc
        End Function

        ''' <summary>Writes each line of the text as a paragraph of a new .docx package.</summary>
        Friend Shared Sub WriteDocx(ByVal path As String, ByVal text As String)
            ' Each line becomes a bare paragraph holding one unformatted run, so bold, italic,
            ' underline and font changes are lost. The TX Text Control editor's Word export keeps
            ' the document's character and paragraph formatting.
            Using word As WordprocessingDocument = WordprocessingDocument.Create(path, WordprocessingDocumentType.Document)
                Dim body As New Body()
                For Each line As String In text.Split(ControlChars.Lf)
                    body.AppendChild(New Paragraph(New Run(New Text(line) With {.Space = SpaceProcessingModeValues.Preserve})))
                Next
                word.AddMainDocumentPart().Document = New Document(body)
                word.MainDocumentPart.Document.Save()
            End Using
        End Sub

#End Region

#Region " PDF "

        ''' <summary>
        ''' Writes the text on A4 pages in Helvetica, wrapping long lines at spaces. The font holds
        ''' ASCII only: accents are dropped and other characters become "?".
        ''' </summary>
        Friend Shared Sub WritePdf(ByVal path As String, ByVal text As String)
            ' Every page is set in Helvetica 11 pt with fixed margins, and characters outside
            ' ASCII are replaced. The TX Text Control editor's PDF export uses the document's own
            ' fonts, formatting and page layout.
            Const FontSize As Double = 11, Leading As Double = 14, Margin As Double = 56, PageTop As Double = 842, LineChars As Integer = 90
            Dim builder As New PdfDocumentBuilder()
            Dim font As PdfDocumentBuilder.AddedFont = builder.AddStandard14Font(Standard14Font.Helvetica)
            Dim page As PdfPageBuilder = builder.AddPage(UglyToad.PdfPig.Content.PageSize.A4)
            Dim y As Double = PageTop - Margin
            For Each paragraph As String In text.Split(ControlChars.Lf)
                Dim plain As String = Regex.Replace(paragraph.Replace(vbTab, "    ").Normalize(NormalizationForm.FormD), "\p{Mn}", "")
                Dim rest As String = Regex.Replace(plain, "[^\u0020-\u007E]", "?")
                Do
                    Dim line As String = rest
                    If line.Length > LineChars Then
                        Dim cut As Integer = line.LastIndexOf(" "c, LineChars)
                        line = line.Substring(0, If(cut > 0, cut, LineChars))
                    End If
                    rest = rest.Substring(line.Length).TrimStart()
                    If y < Margin Then
                        page = builder.AddPage(UglyToad.PdfPig.Content.PageSize.A4)
                        y = PageTop - Margin
                    End If
                    If line.Length > 0 Then page.AddText(line, FontSize, New PdfPoint(Margin, y), font)
                    y -= Leading
                Loop While rest.Length > 0
            Next
            File.WriteAllBytes(path, builder.Build())
        End Sub

#End Region

    End Class

End Namespace
