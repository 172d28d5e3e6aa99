Imports System.IO
Imports System.Text
Imports Chant.SpeechKit
Imports Chant.Shared
Imports TXTextControl


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True when the file exceeds 1024*1024*1.4 = 1,468,006.4 bytes, so 1,468,007 bytes counts as
    ''' large and 1,468,006 does not. A missing file makes FileInfo.Length throw, and that exception
    ''' reaches the caller.
    ''' </summary>
    Private Function IsLargeFile(filePath As String) As Boolean

        Dim fi As IO.FileInfo

        fi = New IO.FileInfo(filePath)

        If fi.Length > 1024 * 1024 * 1.4 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Compares the extension, ignoring case, against looked-up resource entries in order and
    ''' returns the matching display name. An unknown extension returns Nothing. Any exception,
    ''' including one from a Nothing extension, shows the error reporter and also returns Nothing.
    ''' </summary>
    Private Function GetFormatName(extension As String) As String

        Try

            If extension.Equals(ResourceStrings.StringLookup.GetString(8256), StringComparison.CurrentCultureIgnoreCase) Then
                Return ResourceStrings.StringLookup.GetString(346)
            ElseIf extension.Equals(ResourceStrings.StringLookup.GetString(23784), StringComparison.CurrentCultureIgnoreCase) Then
                Return ResourceStrings.StringLookup.GetString(29840)
            ElseIf extension.Equals(ResourceStrings.StringLookup.GetString(23834), StringComparison.CurrentCultureIgnoreCase) Or extension.Equals(ResourceStrings.StringLookup.GetString(23848), StringComparison.CurrentCultureIgnoreCase) Then
                Return ResourceStrings.StringLookup.GetString(29850)
            ElseIf extension.Equals(ResourceStrings.StringLookup.GetString(23822), StringComparison.CurrentCultureIgnoreCase) Then
                Return ResourceStrings.StringLookup.GetString(29862)
            ElseIf extension.Equals(ResourceStrings.StringLookup.GetString(23796), StringComparison.CurrentCultureIgnoreCase) Then
                Return ResourceStrings.StringLookup.GetString(22600)

            ElseIf extension.Equals(ResourceStrings.StringLookup.GetString(23808), StringComparison.CurrentCultureIgnoreCase) Then
                Return ResourceStrings.StringLookup.GetString(24522)

            Else

                Return Nothing

            End If

        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Replaces marker characters that fail the balance or tag rules with a harmless character and
    ''' returns the text. If an exception escapes either branch, the text is returned as processed
    ''' so far.
    ''' </summary>
    Private Function ReplaceUnmatchedMarkers(text As String, isMarkup As Boolean) As String

        Try

            Dim openPositions As New List(Of Integer)

            Dim openChar As Char
            Dim closeChar As Char
            Dim replaceChar As Char

            ' Markup mode pairs '<' with '>' and writes '['. Otherwise the backslash acts as both
            ' opener and closer and is replaced by an apostrophe.
            If isMarkup = True Then
                openChar = "<"c
                closeChar = ">"c
                replaceChar = "["c
            Else
                openChar = "\"c
                closeChar = "\"c
                replaceChar = "'"c
            End If

            If isMarkup = True Then

                ' Works as a bracket stack. Each '<' position is pushed and each '>' pops the
                ' latest one, while a '>' with nothing open is left as is. For "a<b<c>d", 1 and 3
                ' are pushed and 3 is popped, so the result is "a[b<c>d".
                For i = 0 To text.Length - 1 Step 1

                    If text.Chars(i) = openChar Then
                        openPositions.Add(i)
                    ElseIf text.Chars(i) = closeChar Then
                        If openPositions.Count > 0 Then
                            openPositions.RemoveAt(openPositions.Count - 1)
                        End If
                    End If

                Next

                ' Removing and inserting one character at the same index keeps the length, so the
                ' remaining stored positions still point at their '<'.
                For i = 0 To openPositions.Count - 1 Step 1

                    text = text.Remove(openPositions(i), 1)

                    text = text.Insert(openPositions(i), replaceChar)

                Next

            Else

                ' startString collects the already handled text up to and including each marker,
                ' and restString holds the part not yet scanned.
                Dim startString As String

                Dim restString As String

                startString = ""

                restString = text

                Dim firstTag As String = ResourceStrings.StringLookup.GetString(25434)

                Dim secondTag As String = ResourceStrings.StringLookup.GetString(25940)
                Dim thirdTag As String = ResourceStrings.StringLookup.GetString(29884)

                Dim afterKnownTag As Boolean = False
                Dim replaceCurrent As Boolean = False

                ' Each pass handles the first backslash in restString and moves past it, so the
                ' loop ends once no backslash remains.
                While restString.Contains(openChar.ToString)

                    Dim position As Integer = restString.IndexOf(openChar)

                    Try

                        ' The five characters from the marker are compared with the tag entries.
                        ' With fewer than five left, Substring throws, the empty handler swallows
                        ' it, and both flags keep their values from the previous marker.
                        Dim prefix As String = restString.Substring(position, 5)

                        If prefix.Equals(firstTag, StringComparison.CurrentCultureIgnoreCase) _
                            Or prefix.Equals(secondTag, StringComparison.CurrentCultureIgnoreCase) _
                            Or prefix.Equals(ResourceStrings.StringLookup.GetString(29898), StringComparison.CurrentCultureIgnoreCase) _
                            Or prefix.Equals(ResourceStrings.StringLookup.GetString(29912), StringComparison.CurrentCultureIgnoreCase) _
                            Or prefix.Equals(thirdTag, StringComparison.CurrentCultureIgnoreCase) Then

                            ' A known tag sets afterKnownTag, so the next unknown marker is kept
                            ' and clears the flag. Only an unknown marker not preceded by a known
                            ' tag is replaced. For known, unknown, unknown, the results are kept,
                            ' kept, replaced.
                            afterKnownTag = True
                            replaceCurrent = False

                        Else

                            If afterKnownTag = True Then
                                afterKnownTag = False
                                replaceCurrent = False
                            Else
                                replaceCurrent = True
                            End If

                        End If

                    Catch ex As Exception

                    End Try

                    ' The replacement keeps the length, so position still marks the character cut
                    ' into startString below.
                    If replaceCurrent = True Then
                        restString = restString.Remove(position, 1)
                        restString = restString.Insert(position, replaceChar)
                    End If

                    startString += restString.Substring(0, position + 1)

                    restString = restString.Substring(position + 1)

                End While

                ' restString has no markers left here, so joining it to startString gives the
                ' whole processed text.
                text = startString & restString

            End If

        Catch ex As Exception

        End Try

        Return text

    End Function

    ''' <summary>
    ''' True when no list item's DataStore.SourceFile equals filePath, ignoring case. On a match it
    ''' returns False and, unless start is True, focuses, selects and scrolls to that item. After an
    ''' exception the reporter is shown and the Boolean default False is returned.
    ''' </summary>
    Private Function IsFileNotOpened(filePath As String) As Boolean

        Try

            For i = 0 To lvwOpenedFileList.Items.Count - 1 Step 1

                ' Every item's Tag is converted to DataStore, and a Tag of another type throws
                ' into the handler below.
                Dim store As DataStore = lvwOpenedFileList.Items(i).Tag

                If filePath.Equals(store.SourceFile, StringComparison.CurrentCultureIgnoreCase) Then
                    If start = False Then
                        lvwOpenedFileList.Focus()
                        _skipPausedSwitchCheck = True
                        lvwOpenedFileList.Items(i).Selected = True
                        _skipPausedSwitchCheck = True
                        lvwOpenedFileList.EnsureVisible(i)
                        _skipPausedSwitchCheck = False
                    End If
                    Return False
                End If
            Next

            Return True

        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try

    End Function

    ''' <summary>
    ''' Deletes every case-insensitive match of the pattern held in a resource entry. If building or
    ''' applying the regex throws, the input is returned unchanged.
    ''' </summary>
    Private Function RemovePattern(text As String) As String

        Try

            Dim regex As New System.Text.RegularExpressions.Regex(ResourceStrings.StringLookup.GetString(29926), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Return regex.Replace(text, "")

        Catch ex As Exception
            Return text
        End Try

    End Function


    ''' <summary>
    ''' FileInfo.Extension includes the leading dot. A path FileInfo rejects shows the reporter and
    ''' yields an empty string.
    ''' </summary>
    Private Function GetFileExtension(filePath As String) As String

        Try

            Return My.Computer.FileSystem.GetFileInfo(filePath).Extension

        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' A null or empty path returns a resource default. When the separator is absent, LastIndexOf
    ''' gives -1 and +1 makes it 0, so the whole path is returned.
    ''' </summary>
    Private Function GetFileNameFromPath(filePath As String) As String

        Try

            If String.IsNullOrEmpty(filePath) Then
                Return ResourceStrings.StringLookup.GetString(22474)
            End If

            Return filePath.Substring(filePath.LastIndexOf(ResourceStrings.StringLookup.GetString(10218)) + 1)

        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Writes the whole editor content to filePath as HTML. Any exception from Save reaches the
    ''' caller.
    ''' </summary>
    Private Sub SaveAsHtml(filePath As String, format As String)

        txControlEditor.Save(filePath, StreamType.HTMLFormat)

    End Sub

    ''' <summary>
    ''' Loads from the byte array when one is given, else from filePath. The type is MSWord when
    ''' format equals a resource entry and WordprocessingML otherwise, and the method returns True
    ''' on success. Other exceptions are tried against fallbacks: a plain-text reload, or loading a
    ''' temporary copy.
    ''' </summary>
    Private Function LoadDocument(filePath As String, format As String, Optional data() As Byte = Nothing) As Boolean

        Try

            Dim loadSettings As New TXTextControl.LoadSettings
            loadSettings.LoadImages = True
            loadSettings.LoadHypertextLinks = True

            If format.Equals(ResourceStrings.StringLookup.GetString(25196)) Then
                If IsNothing(data) Then
                    txControlEditor.Load(filePath, StreamType.MSWord, loadSettings)
                Else
                    txControlEditor.Load(data, BinaryStreamType.MSWord, loadSettings)
                End If
            Else
                If IsNothing(data) Then
                    txControlEditor.Load(filePath, StreamType.WordprocessingML, loadSettings)
                Else
                    txControlEditor.Load(data, BinaryStreamType.WordprocessingML, loadSettings)
                End If
            End If

            Return True

        Catch ex2 As UnauthorizedAccessException

            ' The window is restored, the path recorded and the message box shown only when
            ' SetFileStatus returns False; the result is False either way.
            If SetFileStatus(filePath, ex2.Message) = False Then
                RestoreMinimizedWindow()
                AppendToList(_accessDeniedFiles, filePath)
                ShowMessageBox(ex2.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If

            Return False

        Catch ex As Exception

            Try

                Dim fallbackSettings As New TXTextControl.LoadSettings
                fallbackSettings.LoadImages = True

                ' A message containing the resource entry triggers a plain-text reload without
                ' hyperlink loading. With in-memory data nothing is reloaded, yet True is still
                ' returned.
                If ex.Message.Contains(ResourceStrings.StringLookup.GetString(30000)) Then
                    If IsNothing(data) Then
                        txControlEditor.Load(filePath, StreamType.PlainText, fallbackSettings)
                    End If

                    Return True

                ElseIf ex.Message.StartsWith(ResourceStrings.StringLookup.GetString(25002)) And ex.Message.EndsWith(ResourceStrings.StringLookup.GetString(25074)) Then

                    Dim tempFile As String = System.IO.Path.GetTempPath() & ResourceStrings.StringLookup.GetString(25166) & System.IO.Path.GetFileName(filePath)

                    Try

                        If Not System.IO.Directory.Exists(System.IO.Path.GetTempPath() & ResourceStrings.StringLookup.GetString(25186)) Then
                            System.IO.Directory.CreateDirectory(System.IO.Path.GetTempPath() & ResourceStrings.StringLookup.GetString(25186))
                        End If

                        ' File.Copy does not overwrite, so an existing tempFile makes it throw.
                        ' ex3 swallows that, Finally deletes the existing file, and control falls
                        ' through to the failure marking below.
                        IO.File.Copy(filePath, tempFile)

                        If System.IO.File.Exists(tempFile) Then
                            ' The recursive load completes before Finally deletes the copy,
                            ' because Finally runs even on Return. The editor already holds the
                            ' content when the file is removed.
                            Return LoadDocument(tempFile, format, Nothing)
                        End If

                    Catch ex3 As Exception

                    Finally

                        If System.IO.File.Exists(tempFile) Then
                            Try
                                System.IO.File.Delete(tempFile)
                            Catch ex14 As Exception

                            End Try
                        End If

                    End Try

                End If

            Catch ex2 As Exception
                ' A failure inside the fallbacks themselves still marks the file's status and
                ' returns False.
                If SetFileStatus(filePath, App.Resources2.Strings2.Message046()) = False Then
                    AppendToList(_failedPdfFiles, filePath)
                End If
                Return False
            End Try


            ' Reached when neither message pattern matched or the temporary copy could not be
            ' made.
            Try
                If SetFileStatus(filePath, App.Resources2.Strings2.Message046()) = False Then
                    AppendToList(_failedPdfFiles, filePath)
                End If
            Catch ex4 As Exception
                ' Ignorieren
            End Try

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Asks only when more than one file is listed, with Yes as the default button, and returns
    ''' True only on Yes. An exception reports using the form's Text and returns True, so clearing
    ''' goes ahead.
    ''' </summary>
    Private Function ConfirmClearFileList() As Boolean

        Try

            If lvwOpenedFileList.Items.Count <= 1 Then
                Return True
            Else
                If ShowMessageBox(App.Resources2.Strings2.Message105(), App.Resources2.Strings2.Message104(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As Exception
            ShowErrorReporter(ex, Me.Text)
            Return True
        End Try

    End Function

    ''' <summary>
    ''' The size picks a format string by the thresholds 1024, 1048576 and 1073741824, and the
    ''' string is filled with size/1024 rounded up. 1536 gives 1.5, which becomes 2 in the 1024
    ''' branch, and 500 gives 1 in the last branch. A negative size throws into the handler.
    ''' </summary>
    Private Function FormatFileSize(size As Long) As String

        Try

            If size < 0 Then
                Throw New ArgumentOutOfRangeException(ResourceStrings.StringLookup.GetString(30032))
            ElseIf size >= 1073741824 Then

                Return String.Format(ResourceStrings.StringLookup.GetString(30052), Math.Ceiling(size / 1024))

            ElseIf size >= 1048576 Then

                Return String.Format(ResourceStrings.StringLookup.GetString(30090), Math.Ceiling(size / 1024))

            ElseIf size >= 1024 Then

                Return String.Format(ResourceStrings.StringLookup.GetString(30122), Math.Ceiling(size / 1024))

            Else

                Return String.Format(ResourceStrings.StringLookup.GetString(30146), Math.Ceiling(size / 1024))

            End If

        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try

        ' Reached only after an exception, since every branch above returns.
        Return ResourceStrings.StringLookup.GetString(30162)

    End Function

    ''' <summary>
    ''' Maps extensions to indexes 1 to 4, with two extensions both giving 2. Unknown extensions and
    ''' any exception return -1.
    ''' </summary>
    Private Function GetFormatIndex(extension As String) As Integer
        Try

            Select Case extension

                Case ResourceStrings.StringLookup.GetString(8256)
                    Return 1

                Case ResourceStrings.StringLookup.GetString(23784)
                    Return 2

                Case ResourceStrings.StringLookup.GetString(23796)
                    Return 3

                Case ResourceStrings.StringLookup.GetString(23808)
                    Return 4

                Case ResourceStrings.StringLookup.GetString(23860)
                    Return 2

                Case Else
                    Return -1

            End Select

        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class
