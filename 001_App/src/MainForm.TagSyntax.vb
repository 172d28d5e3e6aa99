Imports System.Security.Cryptography
Imports TXTextControl
Imports Microsoft.Win32
Imports Microsoft.Win32.TaskScheduler
Imports Chant
Imports System.Windows.Forms

Imports DSDownloader
Imports DSTagLib
Imports App.Resources2


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Number of "[a]" tags opened and not yet closed during the current scan.
    ''' </summary>
    Private _aTagDepth As Integer
    ''' <summary>
    ''' Number of accent class tags opened and not yet closed during the current scan.
    ''' </summary>
    Private _accentTagDepth As Integer

    ''' <summary>
    ''' Scans the text from left to right, jumping from one "[" to the next. It classifies each tag
    ''' by its prefix and either consumes it or stops at the first faulty one. On a faulty tag it
    ''' selects that tag in txControlEditor and reports a status or message. Counts of open "[a]"
    ''' and accent tags are kept in the two depth fields, so a closing tag is accepted only while
    ''' its counter is positive.
    ''' </summary>
    Private Function TestSyntax(ByVal text As String) As Boolean
        Try
            ' Invariant: accum is the editor position of text's first character. Text is cut and
            ' accum advanced by the same amount. Example: ChunkStart 100 and text "ab[a]cd[\a]"
            ' give bindex 2 and accum 102 for "[a]". Text becomes "cd[\a]" with accum 105, then
            ' "[\a]" is found at 107, its true editor position.
            Dim accum As Integer = ChunkStart

            Me.HasSyntaxError = False
            Me._aTagDepth = 0
            Me._accentTagDepth = 0
            ' The loop ends when text is empty or holds no further "[".
            While Not String.IsNullOrEmpty(text)
                If Not text.Contains("[") Then
                    Exit While
                End If
                Dim bindex As Integer = text.IndexOf("[")
                accum += bindex
                ' The pair tags are compared ordinally, so case matters; a tag may end the text.
                If text.Length >= bindex + "[a]".Length AndAlso text.Substring(bindex, "[a]".Length).Equals("[a]") Then
                    Me._aTagDepth += 1
                    ' Text and accum advance past the whole tag so that the invariant on accum
                    ' holds.
                    text = text.Substring(bindex + "[a]".Length)
                    accum += "[a]".Length
                ElseIf text.Length >= bindex + "[\a]".Length AndAlso text.Substring(bindex, "[\a]".Length).Equals("[\a]") Then
                    ' A closing tag with no open "[a]" is rejected, e.g. "x[\a]" when the counter
                    ' is 0.
                    If Me._aTagDepth > 0 Then
                        Me._aTagDepth -= 1
                        text = text.Substring(bindex + "[\a]".Length)
                        accum += "[\a]".Length
                    Else
                        ' The offending tag is selected before any message, so the user sees where
                        ' the fault is.
                        txControlEditor.Select(accum, "[\a]".Length)
                        ' The window is restored and the message box is shown only when
                        ' SetFileStatus returns False; every rejection below follows this pattern.
                        If Not SetFileStatus(_currentFilePath, Strings2.Message069()) Then
                            RestoreMinimizedWindow()
                            ShowMessageBox(Strings2.Message055(), Strings2.Message143(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        End If
                        Me.HasSyntaxError = True
                        Return False
                    End If
                ElseIf text.Length >= bindex + "[class=""accent""]".Length AndAlso
                  text.Substring(bindex, "[class=""accent""]".Length).Equals("[class=""accent""]") Then
                    Me._accentTagDepth += 1
                    text = text.Substring(bindex + "[class=""accent""]".Length)
                    accum += "[class=""accent""]".Length
                ElseIf text.Length >= bindex + "[\class=""accent""]".Length AndAlso
                  text.Substring(bindex, "[\class=""accent""]".Length).Equals("[\class=""accent""]") Then
                    ' Same rule as for "[\a]": a closing accent tag needs a positive counter.
                    If Me._accentTagDepth > 0 Then
                        Me._accentTagDepth -= 1
                        text = text.Substring(bindex + "[\class=""accent""]".Length)
                        accum += "[\class=""accent""]".Length
                    Else
                        txControlEditor.Select(accum, "[\class=""accent""]".Length)
                        If Not SetFileStatus(_currentFilePath, Strings2.Message064()) Then
                            RestoreMinimizedWindow()
                            ShowMessageBox(Strings2.Message050(), Strings2.Message142(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        End If
                        Me.HasSyntaxError = True
                        Return False
                    End If
                ElseIf text.Length > bindex + "[p".Length AndAlso text.Substring(bindex, "[p".Length).Equals("[p", StringComparison.CurrentCultureIgnoreCase) Then
                    If text.Length < bindex + "[pause]".Length OrElse Not text.Substring(bindex, "[pause]".Length).Equals("[pause]", StringComparison.CurrentCultureIgnoreCase) Then
                        txControlEditor.Select(accum, "[pause]".Length)
                        If Not SetFileStatus(_currentFilePath, Strings2.Message067()) Then
                            RestoreMinimizedWindow()
                            ShowMessageBox(Strings2.Message053(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        End If
                        Me.HasSyntaxError = True
                        Return False
                    Else
                        ' The character right after "[pause]" must be "=", as in "[pause]=500]".
                        If text.Length > bindex + "[pause]".Length AndAlso text.Substring(bindex + "[pause]".Length, 1).Equals("=") Then
                            ' The value runs from after "=" up to the first "]" that follows. For
                            ' "[pause]=500]" that is "500".
                            Dim numberString As String = text.Substring(bindex + "[pause]".Length + 1)
                            If numberString.Contains("]") Then
                                Dim cIndex As Integer = numberString.IndexOf("]")
                                numberString = numberString.Substring(0, cIndex)

                                Dim Value As Integer
                                Try
                                    ' CInt throws on non-numeric text, which lands in the Catch
                                    ' below. CInt rounds fractional strings rather than rejecting
                                    ' them.
                                    Value = CInt(numberString)
                                    ' A negative value parses, so an exception is raised here to
                                    ' send it to the same Catch as non-numeric values.
                                    If (numberString.Contains("-")) Then Throw New ArithmeticException

                                    ' Only "[pause]" is consumed; the remaining "=500]" contains
                                    ' no "[" and is skipped by the next search.
                                    text = text.Substring(bindex + "[pause]".Length)
                                    accum += "[pause]".Length
                                    Continue While
                                Catch exc As Exception
                                    txControlEditor.Select(accum, "[pause]".Length)
                                    If Not SetFileStatus(_currentFilePath, Strings2.Message068()) Then
                                        RestoreMinimizedWindow()
                                        ShowMessageBox(Strings2.Message054(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                                    End If
                                    Me.HasSyntaxError = True
                                    Return False
                                End Try
                            Else
                                ' "[pause]=" with no "]" anywhere after it ends the scan here.
                                txControlEditor.Select(accum, "[pause]".Length)
                                If Not SetFileStatus(_currentFilePath, Strings2.Message065()) Then
                                    RestoreMinimizedWindow()
                                    ShowMessageBox(Strings2.Message051(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                                End If
                                Me.HasSyntaxError = True
                                Return False
                            End If
                        Else
                            txControlEditor.Select(accum, "[pause]".Length)
                            If Not SetFileStatus(_currentFilePath, Strings2.Message066()) Then
                                RestoreMinimizedWindow()
                                ShowMessageBox(Strings2.Message052(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                            End If
                            Me.HasSyntaxError = True
                            Return False
                        End If
                    End If
                ElseIf text.Length >= bindex + "[tag".Length AndAlso text.Substring(bindex, "[tag".Length).Equals("[tag", StringComparison.CurrentCultureIgnoreCase) Then
                    If text.Length < bindex + "[tag]".Length OrElse Not text.Substring(bindex, "[tag]".Length).Equals("[tag]", StringComparison.CurrentCultureIgnoreCase) Then
                        txControlEditor.Select(accum, "[tag".Length)
                        If Not SetFileStatus(_currentFilePath, Strings2.Message063()) Then
                            RestoreMinimizedWindow()
                            ShowMessageBox(Strings2.Message049(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        End If
                        Me.HasSyntaxError = True
                        Return False
                    Else
                        If text.Length > bindex + "[tag]".Length AndAlso text.Substring(bindex + "[tag]".Length, 1).Equals("=") Then
                            Dim valueString As String = text.Substring(bindex + "[tag]".Length + 1)
                            If valueString.Contains("]") Then
                                ' Only "[tag]" is consumed; the value and its "]" are left for the
                                ' next search.
                                text = text.Substring(bindex + "[tag]".Length)
                                accum += "[tag]".Length
                                Continue While
                            Else
                                txControlEditor.Select(accum, "[tag".Length)
                                If Not SetFileStatus(_currentFilePath, Strings2.Message061()) Then
                                    RestoreMinimizedWindow()
                                    ShowMessageBox(Strings2.Message047(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                                End If
                                Me.HasSyntaxError = True
                                Return False
                            End If
                        Else
                            txControlEditor.Select(accum, "[tag".Length)
                            If Not SetFileStatus(_currentFilePath, Strings2.Message062()) Then
                                RestoreMinimizedWindow()
                                ShowMessageBox(Strings2.Message048(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                            End If
                            Me.HasSyntaxError = True
                            Return False
                        End If
                    End If
                ElseIf text.Length >= bindex + "[v".Length AndAlso text.Substring(bindex, "[v".Length).Equals("[v", StringComparison.CurrentCultureIgnoreCase) Then
                    ' A tag starting with "[v" must begin "[voice " with a trailing space,
                    ' case-insensitively. Otherwise the two characters "[v" are selected and
                    ' Message074 is reported.
                    If text.Length < bindex + "[voice ".Length OrElse Not text.Substring(bindex, "[voice ".Length).Equals("[voice ", StringComparison.CurrentCultureIgnoreCase) Then
                        txControlEditor.Select(accum, "[v".Length)
                        If Not SetFileStatus(_currentFilePath, Strings2.Message074()) Then
                            RestoreMinimizedWindow()
                            ShowMessageBox(Strings2.Message060(), Strings2.Message144(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        End If
                        Me.HasSyntaxError = True
                        Return False
                    Else
                        ' Looks for a "]" after the "[voice " prefix. The name and attribute checks
                        ' below run only when there is one; otherwise the Message072 warning at the
                        ' bottom is shown.
                        If text.Substring(bindex + "[voice ".Length).Contains("]") Then
                            Dim newText As String = text.Substring(bindex + "[voice ".Length)
                            ' The voice name is the text between the prefix and the first
                            ' occurrence of Chant.Speaker.DEFAULT_VOICE_ATTRIBUTE. Without that
                            ' attribute the Message056 warning further down is shown.
                            If newText.Contains(Chant.Speaker.DEFAULT_VOICE_ATTRIBUTE) Then
                                Dim vaIndex As Integer = newText.IndexOf(Chant.Speaker.DEFAULT_VOICE_ATTRIBUTE)
                                newText = newText.Substring(0, vaIndex)
                                ' The tag is accepted only when the extracted name is one of
                                ' voicesAvailable.
                                If Me.voicesAvailable.Contains(newText) Then
                                    text = text.Substring(bindex + "[voice ".Length)
                                    accum += "[voice ".Length
                                    Continue While
                                Else
                                    txControlEditor.Select(accum, "[v".Length)
                                    ' An empty name gets the same warning as a malformed "[voice "
                                    ' prefix.
                                    If String.IsNullOrEmpty(newText) Then
                                        If Not SetFileStatus(_currentFilePath, Strings2.Message074()) Then
                                            RestoreMinimizedWindow()
                                            ShowMessageBox(Strings2.Message060(), Strings2.Message144(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                                        End If
                                    Else
                                        ' Trims the unmatched name at its first "=", or failing
                                        ' that its first "[", to recover a voice name for the
                                        ' message.
                                        If newText.Contains("=") Then
                                            newText = newText.Substring(0, newText.IndexOf("="))
                                        ElseIf newText.Contains("[") Then
                                            newText = newText.Substring(0, newText.IndexOf("["))
                                        End If
                                        ' If the trimmed name is installed, the fault is reported
                                        ' like a missing attribute. Otherwise the user gets a
                                        ' Yes/No question naming the voice, and Yes calls
                                        ' OpenHelpLink.
                                        If Me.voicesAvailable.Contains(newText) Then
                                            If Not SetFileStatus(_currentFilePath, Strings2.Message070()) Then
                                                RestoreMinimizedWindow()
                                                ShowMessageBox(Strings2.Message056(), Strings2.Message144(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                                            End If
                                            Me.HasSyntaxError = True
                                            Return False
                                        Else
                                            If Not SetFileStatus(_currentFilePath, Strings2.Message071()) Then
                                                RestoreMinimizedWindow()
                                                If ShowMessageBox(Strings2.Message184() & " " & newText & Strings2.Message057(), Strings2.Message144(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                                                    OpenHelpLink()
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Every unmatched-name case ends here, including the empty
                                    ' name, so HasSyntaxError is set for each of them.
                                    Me.HasSyntaxError = True
                                    Return False
                                End If
                            Else
                                txControlEditor.Select(accum, "[v".Length)
                                If Not SetFileStatus(_currentFilePath, Strings2.Message070()) Then
                                    RestoreMinimizedWindow()
                                    ShowMessageBox(Strings2.Message056(), Strings2.Message144(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                                End If
                                Me.HasSyntaxError = True
                                Return False
                            End If
                        Else
                            txControlEditor.Select(accum, "[v".Length)
                            If Not SetFileStatus(_currentFilePath, Strings2.Message072()) Then
                                RestoreMinimizedWindow()
                                ShowMessageBox(Strings2.Message058(), Strings2.Message144(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                            End If
                            Me.HasSyntaxError = True
                            Return False
                        End If
                    End If
                ElseIf text.Length >= bindex + "[misc".Length AndAlso text.Substring(bindex, "[misc".Length).Equals("[misc", StringComparison.CurrentCultureIgnoreCase) Then
                    ' Any tag starting with "[misc", in any case, is rejected outright; two
                    ' characters at the tag start are selected.
                    txControlEditor.Select(accum, "[v".Length)
                    If Not SetFileStatus(_currentFilePath, Strings2.Message073()) Then
                        RestoreMinimizedWindow()
                        ShowMessageBox(Strings2.Message059(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    End If
                    Me.HasSyntaxError = True
                    Return False
                Else
                    ' An unrecognised "[" is skipped one character at a time. For "[x]", the next
                    ' search starts at "x" with accum advanced by one.
                    text = text.Substring(bindex + 1)
                    accum += 1
                End If
            End While

            ' Only one counter is reported, the first pair taking precedence over the accent pair.
            ' Unlike the in-loop errors, no text is selected here and the window is not restored.
            If Me._aTagDepth > 0 Then
                Me.HasSyntaxError = True
                If Not SetFileStatus(_currentFilePath, Strings2.Message069()) Then
                    ShowMessageBox(Strings2.Message055(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If
            ElseIf Me._accentTagDepth > 0 Then
                Me.HasSyntaxError = True
                If Not SetFileStatus(_currentFilePath, Strings2.Message064()) Then
                    ShowMessageBox(Strings2.Message050(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If
            End If
            ' Reset the marks
            Me._aTagDepth = 0
            Me._accentTagDepth = 0

        Catch exc As Exception
            Me.HasSyntaxError = True
            ShowErrorReporter(exc, Me.Name)
        End Try
        ' Every path ends with False, here or at an earlier Return, including an exception, which
        ' is reported and blocks the text; callers read HasSyntaxError to learn whether a tag
        ' was rejected.
        Return False
    End Function

End Class
