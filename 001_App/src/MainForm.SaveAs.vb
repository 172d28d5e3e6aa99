Option Explicit On
Option Strict On
Option Infer Off

Imports TXTextControl
Imports System.Threading.Thread
Imports System.Text.Encoding
Imports System.IO
Imports Microsoft.Win32
Imports Chant.SpeechKit
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Asks for a target through OpenFileDialog1, writes the editor in the format picked by the
    ''' extension, and then jumps to SAVE. SAVE swaps the matching list entry for a new one that
    ''' points at the saved file and reloads that file. Returns True only when the dialog was
    ''' accepted and a write succeeded. Cancel, a read-only target, an unknown extension, a write
    ''' error, the licence limit or an unexpected exception all give False.
    ''' </summary>
    Private Function SaveDocumentAs() As Boolean
        Try
            ' Example: an unregistered user with 5 entries and _currentFilePath "C:\a.txt" is
            ' restricted and gets False. With an untitled document the check is skipped and the
            ' save goes ahead. Both sides of And are always evaluated.
            If Not (textSpeakerLicensor.IsRegistered) And lvwOpenedFileList.Items.Count >= 5 Then
                If (_currentFilePath.Equals("") Or _currentFilePath.Equals(My.Resources.Untitled_1)) Then
                    GoTo OPENCMD
                End If
                _speakRequested = False
                ShowLimitReachedWindow()
                Return False
            End If
OPENCMD:
            ' Position where the new list entry is inserted. It stays 0 when no old entry is
            ' removed, so the new entry then goes to the top.
            Dim insertIndex As Integer = 0
            Dim displayName As String = ""
            OpenFileDialog1.Filter = My.Resources.All_Documents_txt_pdf_dsm_dsmd_txc
            OpenFileDialog1.Title = My.Resources.Open

            ' Reopens the dialog in the folder of the previous file and clears the old name. If
            ' that folder is gone, or GetDirectoryName throws on a malformed path, the dialog
            ' restores its own directory instead.
            If (Not String.IsNullOrEmpty(OpenFileDialog1.FileName)) Then
                Try
                    If Directory.Exists(Path.GetDirectoryName(OpenFileDialog1.FileName)) Then
                        Dim sPath As String = Path.GetDirectoryName(OpenFileDialog1.FileName)
                        OpenFileDialog1.FileName = ""
                        OpenFileDialog1.InitialDirectory = sPath
                    Else
                        OpenFileDialog1.RestoreDirectory = True
                    End If
                Catch ex As Exception
                    OpenFileDialog1.RestoreDirectory = True
                End Try
            End If

            ' Proposes the title text up to its last Dot resource as the file name. It preselects
            ' the filter that matches the title's extension, or the saved default format when
            ' Extensions_with_index gives -1 or the title has no Dot. If the setting is not
            ' numeric, CInt throws and the outer Catch reports it.
            If lblTitle.Text.Contains(My.Resources.Dot) Then
                OpenFileDialog1.FileName = lblTitle.Text.Substring(0, lblTitle.Text.LastIndexOf(My.Resources.Dot))
                Dim filterIndex As Integer = Extensions_with_index(IO.Path.GetExtension(lblTitle.Text))
                If (filterIndex <> -1) Then OpenFileDialog1.FilterIndex = filterIndex
            Else
                OpenFileDialog1.FileName = ""
                OpenFileDialog1.FilterIndex =
                   CInt(My.Settings.DefaultSaveFormat)
            End If

            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

                ' Stored as a string so the CInt above can read it back as the next default
                ' filter.
                My.Settings.DefaultSaveFormat = OpenFileDialog1.FilterIndex.ToString()
                My.Settings.Save()

                Dim pChkRO As FileInfo = New FileInfo(OpenFileDialog1.FileName)
                ' For an existing read-only target, the user is warned and the whole dialog runs
                ' again; its result is this call's result.
                If (pChkRO.Exists And pChkRO.IsReadOnly) Then
                    ShowMessageBox(App.Resources2.Strings2.Message131() & My.Resources.The_file & Path.GetFileName(OpenFileDialog1.FileName) & My.Resources._is_Read_Only_and_cannot_be_opened & App.Resources2.Strings2.Message146(), App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Return SaveDocumentAs()
                End If
                ' Only this .rtf test ignores case. The extension branches below use the default
                ' case-sensitive Equals. The file name is the text after the last BackSlash
                ' resource, and it is compared with each reader window title plus the
                ' _Adobe_Reader suffix.
                If CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.rtf, StringComparison.CurrentCultureIgnoreCase) Then
                    Dim fileName As String = OpenFileDialog1.FileName
                    fileName = fileName.Substring(fileName.LastIndexOf(My.Resources.BackSlash) + 1, fileName.Length - fileName.LastIndexOf(My.Resources.BackSlash) - 1)
                    For Each itm As Process In Process.GetProcessesByName(My.Resources.AcroRd32)
                        If itm.MainWindowTitle.Equals(fileName + My.Resources._Adobe_Reader) Then
                            MsgBox(My.Resources._the_document + fileName + My.Resources.is_currently_open_in_Adobe_You_will_need_to_close_the_document_in_Adobe_before_you_can_continue)
                            SegmentCount = 1
                            Exit For
                        End If
                    Next
                    If (SegmentCount = 1) Then
                        GoTo skip
                    End If
                End If

                ' Each branch writes in its own format and jumps to SAVE. A write error is shown
                ' and jumps to skip, so nothing is added to the list. An extension that matches
                ' none of the five branches reaches the Message167 warning.
                If CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.txc) Then
                    Try
                        txControlEditor.Save(OpenFileDialog1.FileName, StreamType.InternalUnicodeFormat)
                        GoTo SAVE
                    Catch exTXC As Exception
                        ShowMessageBox(exTXC.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error,
                                       MessageBoxDefaultButton.Button1)
                        GoTo skip
                    End Try
                End If

                If CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.rtf) Then
                    Try
                        txControlEditor.Save(OpenFileDialog1.FileName, StreamType.RichTextFormat)
                        GoTo SAVE
                    Catch exV As Exception
                        ShowMessageBox(exV.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error,
                                       MessageBoxDefaultButton.Button1)
                        GoTo skip
                    End Try
                End If

                If CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.pdf) Then
                    Try
                        ' PDF goes through SaveEditorDocument. The two branches below pass only
                        ' txControlEditor.Text plus a format resource, so those formats get plain
                        ' text with no formatting.
                        SaveEditorDocument(OpenFileDialog1.FileName)
                        GoTo SAVE
                    Catch exPdf As Exception
                        ShowMessageBox(exPdf.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error,
                                       MessageBoxDefaultButton.Button1)
                        GoTo skip
                    End Try
                End If

                If CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.dsm) Then
                    Try
                        SaveEditorByFormat(OpenFileDialog1.FileName, txControlEditor.Text, My.Resources.a_dsm)
                        GoTo SAVE
                    Catch exDSM As Exception
                        ShowMessageBox(exDSM.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error,
                                       MessageBoxDefaultButton.Button1)
                        GoTo skip
                    End Try
                End If

                If CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.dsmd) Then
                    Try
                        SaveEditorByFormat(OpenFileDialog1.FileName, txControlEditor.Text, My.Resources.a_dsmd)
                        GoTo SAVE
                    Catch exDSMD As Exception
                        ShowMessageBox(exDSMD.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error,
                                       MessageBoxDefaultButton.Button1)
                        GoTo skip
                    End Try
                End If

                ShowMessageBox(App.Resources2.Strings2.Message167(), App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                GoTo skip

' Three passes each remove at most one list entry: the entry for the new path if that file exists,
' the untitled entry if the current document is untitled, and the current path's entry if that
' file is missing on disk. Each pass records the index it removed, and the last removal decides
' where the new entry goes. A Tag of Nothing leaves dataStore Nothing, so reading SourceFile
' throws, and the outer Catch reports it and returns False.
SAVE:

                If (IO.File.Exists(OpenFileDialog1.FileName)) Then
                    For i As Integer = 0 To lvwOpenedFileList.Items.Count - 1
                        Dim itemTag As Object = lvwOpenedFileList.Items(i).Tag
                        Dim dataStore As DataStore = If(itemTag Is Nothing, Nothing, CType(itemTag, DataStore))
                        If dataStore.SourceFile.Equals(OpenFileDialog1.FileName, StringComparison.CurrentCultureIgnoreCase) Then
                            ' Exit For straight after RemoveAt stops the loop from reading an
                            ' index past the shortened list. Later passes see indexes that have
                            ' already shifted.
                            lvwOpenedFileList.Items.RemoveAt(i)
                            insertIndex = i
                            Exit For
                        End If
                    Next
                End If
                If _currentFilePath.Equals("") Or _currentFilePath.Equals(My.Resources.Untitled_1) Then
                    For i As Integer = 0 To lvwOpenedFileList.Items.Count - 1
                        Dim itemTag As Object = lvwOpenedFileList.Items(i).Tag
                        Dim dataStore As DataStore = If(itemTag Is Nothing, Nothing, CType(itemTag, DataStore))
                        If dataStore.SourceFile.Equals(My.Resources.Untitled_1, StringComparison.CurrentCultureIgnoreCase) Or dataStore.SourceFile.Equals("", StringComparison.CurrentCultureIgnoreCase) Then
                            lvwOpenedFileList.Items.RemoveAt(i)
                            insertIndex = i
                            Exit For
                        End If
                    Next
                End If
                ' File.Exists is False for an empty path, so an untitled document also lets this
                ' pass remove an entry whose SourceFile is "".
                If (Not IO.File.Exists(_currentFilePath)) Then
                    For i As Integer = 0 To lvwOpenedFileList.Items.Count - 1
                        Dim itemTag As Object = lvwOpenedFileList.Items(i).Tag
                        Dim dataStore As DataStore = If(itemTag Is Nothing, Nothing, CType(itemTag, DataStore))
                        If dataStore.SourceFile.Equals(_currentFilePath, StringComparison.CurrentCultureIgnoreCase) Then
                            lvwOpenedFileList.Items.RemoveAt(i)
                            insertIndex = i
                            Exit For
                        End If
                    Next
                End If
                ' The new entry is built only if the file is really on disk after the write. Its
                ' columns are blank, then the name without extension, then format, size and a
                ' blank column. The file then becomes the active document.
                If (IO.File.Exists(OpenFileDialog1.FileName)) Then
                    Dim item As New ListViewItem("")
                    lvwOpenedFileList.Items.Insert(insertIndex, item)
                    displayName = GetFileNameWithoutExtension(OpenFileDialog1.FileName)
                    item.SubItems.Add(displayName)
                    item.Tag = CreateDataStore(OpenFileDialog1.FileName, Nothing, False, True, Nothing, Nothing, Nothing)
                    _currentFilePath = OpenFileDialog1.FileName
                    changeActiveFileName(_currentFilePath)
                    item.ToolTipText = OpenFileDialog1.FileName
                    item.Name = OpenFileDialog1.FileName
                    Try
                        ' Reloading from disk makes the editor show what was actually written. If
                        ' the .rtf load fails, the raw file text is put in as plain text instead.
                        ' Each branch adds the format label column.
                        If CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.txc) Then
                            If start = False Then
                                ' Load the document into a TXTextControl.TextControl instance
                                txControlEditor.Load(OpenFileDialog1.FileName, StreamType.InternalUnicodeFormat)
                            End If
                            item.SubItems.Add(My.Resources.Rich_Text)
                        ElseIf CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.rtf) Then
                            If start = False Then
                                Try
                                    txControlEditor.Load(OpenFileDialog1.FileName, StreamType.RichTextFormat)
                                Catch ex_rtf As Exception
                                    txControlEditor.Text = IO.File.ReadAllText(OpenFileDialog1.FileName)
                                End Try
                            End If
                            item.SubItems.Add(My.Resources.RTF_Format)
                        ElseIf CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.pdf) Then
                            If start = False Then
                                ConvertPdfToText(OpenFileDialog1.FileName, False, Nothing)
                            End If
                            item.SubItems.Add(My.Resources.PDF_Document)
                        ElseIf CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.txt) Then
                            If start = False Then
                                LoadWebPageText(OpenFileDialog1.FileName)
                            End If
                            item.SubItems.Add(My.Resources.Text_Format)
                        ElseIf CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.dsm) Then
                            If start = False Then
                                LoadDocument(OpenFileDialog1.FileName, My.Resources.a_dsm, Nothing)
                            End If
                            item.SubItems.Add(My.Resources.DSM_Format)
                        ElseIf CheckExtension(OpenFileDialog1.FileName).Equals(My.Resources.dsmd) Then
                            If start = False Then
                                LoadDocument(OpenFileDialog1.FileName, My.Resources.a_dsmd, Nothing)
                            End If
                            item.SubItems.Add(My.Resources.DSMD_Format)
                        End If
                    Catch ex As Exception
                        ' The error box uses YesNo buttons, but its answer is ignored. The entry
                        ' is still completed with size and icon, so a load failure does not undo
                        ' the save. The box is placed between the two SetFileDialogOpacity calls.
                        SetFileDialogOpacity(0.01)
                        RestoreMinimizedWindow()
                        ShowMessageBox(ex.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        SetFileDialogOpacity(1)
                    End Try
                    ' The size column comes from the length on disk after the write, formatted by
                    ' FormatFileSize.
                    Dim savedFileInfo As New System.IO.FileInfo(OpenFileDialog1.FileName)
                    item.SubItems.Add(FormatFileSize(savedFileInfo.Length))
                    item.SubItems.Add("")
                    item.ImageIndex = GetExtensionIconIndex(OpenFileDialog1.FileName)
                    refreshDisplay()
                    item.Selected = True
                    If (start = False) Then lblTitle.Text = displayName
                End If
                ' Runs for every accepted dialog that reached SAVE, even when the file was not
                ' found afterwards. True is returned in that case too.
                RefreshFileState()
                HighlightOpenedFile("")
                Return True
            Else
                Return False
            End If
skip:
            ' Reached through skip after a failed write, an unsupported extension or a document
            ' open in the reader.
            Return False

        Catch ex As Exception
            ' After the error is reported the function returns its default value, False.
            ShowErrorReporter(ex, My.Resources.Open_File)
        Finally
            ' Runs on every exit, including the Return statements inside the Try.
            UpdateMenuState()
        End Try

    End Function


    ''' <summary>
    ''' Returns the name confirmed in RenameFile, or String.Empty on any other dialog result.
    ''' Callers can test for empty to detect a cancel.
    ''' </summary>
    Private Function PromptRenamedFilename(currentname As String) As String

        Dim renameDialog As New RenameFile(currentname, True)
        If renameDialog.ShowDialog() = DialogResult.OK Then

            Return renameDialog.CheckedFilename
        Else
            'This will only occur if the user presses cancel
            Return String.Empty
        End If


    End Function
    ''' <summary>
    ''' True only for a file whose length is zero or less. A missing or unreadable file makes
    ''' FileInfo.Length throw, so the result is False, meaning not empty.
    ''' </summary>
    Private Function FileIsEmpty(fFileName As String) As Boolean
        Try
            Dim fInfo As FileInfo = New FileInfo(fFileName)
            If fInfo.Length <= 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The result is True only when the file exists and the user answers No. Answering Yes, or a
    ''' file that does not exist, gives False.
    ''' </summary>
    Private Function IsOverwriteDeclined(fFileName As String) As Boolean

        If IO.File.Exists(fFileName) = True Then
            RestoreMinimizedWindow()
            If ShowMessageBox(App.Resources2.Strings2.Message131() &
                              My.Resources.The_file & fFileName & My.Resources._is_Read_Only_and_cannot_be_opened & App.Resources2.Strings2.Message161(),
                              App.Resources2.Strings2.Message163(), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation,
                              MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                Return False
            Else
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' True means a problem was found and reported. Opening in Append mode checks write access
    ''' without changing the content. A missing file, a successful open or an IOException all leave
    ''' the result False.
    ''' </summary>
    Private Function CheckFileWritable(fFileName As String) As Boolean
        Dim resultvalue As Boolean
        Dim objFileStream As FileStream = Nothing
        Try
            If File.Exists(fFileName) Then
                ShowStatusText("Proccessing File: ")
                objFileStream = File.Open(fFileName, FileMode.Append)
                objFileStream.Close()
            End If
            resultvalue = False
        Catch ex As IOException
            'Some other application is busy with the file
        Catch e As Exception
            ' When SetFileStatus returns False, the error is shown in a message box instead.
            If (SetFileStatus(fFileName, e.Message)) = False Then
                ShowMessageBox(e.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If
            resultvalue = True
        Finally
            If IsNothing(objFileStream) = False Then
                objFileStream.Close()
                objFileStream = Nothing
            End If
        End Try
        Return resultvalue
    End Function
    ''' <summary>
    ''' Sets the attributes to Normal for a moment, proves the file can be appended to, then puts
    ''' the original attributes back. Returns False on success. On failure it shows the error, tries
    ''' to restore the attributes and returns True.
    ''' </summary>
    Private Function TryClearReadOnly(fFileName As String) As Boolean
        Dim targetFile As FileInfo = Nothing
        Dim fAttr As IO.FileAttributes
        Try
            targetFile = New FileInfo(fFileName)
            fAttr = targetFile.Attributes()
            targetFile.Attributes = IO.FileAttributes.Normal
            Dim objFileStream As FileStream = File.Open(fFileName, FileMode.Append)
            objFileStream.Close()
            'Restore the attributes to the original settings.
            targetFile.Attributes() = fAttr
            Return False

        Catch ex As Exception
            SetFileDialogOpacity(0.01)
            RestoreMinimizedWindow()
            ShowMessageBox(ex.Message, App.Resources2.Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            SetFileDialogOpacity(1)
            ' Restoring is best effort. A second failure is swallowed, so the first error stays
            ' the one the user sees.
            Try
                If targetFile IsNot Nothing Then
                    targetFile.Attributes() = fAttr
                End If
            Catch ex2 As Exception
            End Try
            Return True
        End Try

    End Function
    ''' <summary>
    ''' Only Postpone gives True and lets the caller continue. Purchase also opens the serial-number
    ''' entry through OnEnterSerialNumberClick, but it still returns False. Every other result, and
    ''' any value not listed, gives False.
    ''' </summary>
    Public Function ShowPurchaseReminder(_parent As IWin32Window) As Boolean
        Dim reminderStrings As New DSHelpMenu.PurchaseReminderStrings()
        reminderStrings.LimitationString = App.Resources2.Strings2.Message284()
        Dim dialogResult As DSHelpMenu.DialogResults = DSHelpMenu.HelpMenuHelper.ShowPurchaseReminderForm(reminderStrings)
        Select Case dialogResult
            Case DSHelpMenu.DialogResults.Cancel
                Return False
            Case DSHelpMenu.DialogResults.ContinueLimited
                Return False
            Case DSHelpMenu.DialogResults.Postpone
                Return True
            Case DSHelpMenu.DialogResults.Purchase
                OnEnterSerialNumberClick(Nothing, Nothing)
                Return False
            Case DSHelpMenu.DialogResults.Register
                Return False
            Case DSHelpMenu.DialogResults.Unknown
                Return False
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Registered users always pass. Unregistered users pass only when they postpone the purchase
    ''' reminder.
    ''' </summary>
    Private Function CanUseFeature() As Boolean

        If (textSpeakerLicensor.IsRegistered) Then
            Return True
        End If

        If ShowPurchaseReminder(Me) Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Registered users get the content unchanged. For others, the content is split on single
    ''' spaces. Up to 200 pieces face only a 2000-character cap. Longer content is built piece by
    ''' piece until the running token total reaches 200. On any exception the untruncated content is
    ''' returned.
    ''' </summary>
    Public Function Get200Words(content As String) As String
        Try
            If textSpeakerLicensor.IsRegistered Then
                Return content
            End If

            Dim total_words As String = ""
            Dim textArray() As String = content.Split(" "c)

            If (textArray.Length <= 200) Then
                ' CR and LF are removed only to measure the length. The cap below counts every
                ' non-whitespace character, so the two measures can differ.
                Dim workout As String = content.Replace(Chr(13), "").Replace(Chr(10), "")
                If workout.Length > 2000 Then
                    Dim newString As String = ""
                    Dim counter As Integer = 0
                    content = content.Trim()
                    ' Counts non-whitespace characters in the trimmed text and cuts just before
                    ' the 2001st. Example: 2500 letters with no spaces gives the first 2000. If
                    ' the loop never passes 2000, the trimmed content is returned.
                    For index As Integer = 0 To content.Length - 1
                        If Char.IsWhiteSpace(content.Chars(index)) = False Then
                            counter += 1
                        End If
                        If (counter > 2000) Then
                            Return content.Substring(0, index)
                        End If
                    Next
                End If
                Return content
            End If


            Dim i As Integer = 0
            For i_c As Integer = 0 To textArray.Length - 1
                If Not textArray.GetValue(i_c).Equals("") Then
                    ' Calculate_Text_to_Speech_Token decides how many tokens each non-empty piece
                    ' costs. The loop exits when the running total equals 200.
                    i = i + Calculate_Text_to_Speech_Token(CStr(textArray.GetValue(i_c)))
                End If
                ' Every piece, empty ones included, is followed by Chr(13). Spaces therefore
                ' become carriage returns in the result, and double spaces leave empty lines.
                total_words = total_words + CStr(textArray.GetValue(i_c)) & Chr(13)
                If i = 200 Then Exit For
            Next

            ' Removing line breaks here is only for the length test. total_words keeps its
            ' carriage returns.
            Dim output As String = total_words.Replace(Chr(13), "").Replace(Chr(10), "")


            If output.Length > 2000 Then
                Dim newString As String = ""
                Dim counter As Integer = 0
                ' Trim also removes the trailing Chr(13) before the same 2000-character cut is
                ' applied.
                total_words = total_words.Trim()
                For index As Integer = 0 To total_words.Length - 1
                    If Char.IsWhiteSpace(total_words.Chars(index)) = False Then
                        counter += 1
                    End If
                    If (counter > 2000) Then
                        Return total_words.Substring(0, index)
                    End If
                Next
            End If

            ' The result has its spaces replaced by carriage returns, so it is not the original
            ' text cut short.
            Return total_words
        Catch ext As Exception
            Return content
        End Try


    End Function
End Class
