Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports TSLicensor
Imports DSHelpMenu.HelpMenuHelper
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Web
Imports Winnovative

Partial Public Class MainForm
    Inherits Form

    Private _isSingleFileMode As Boolean
    Public prfReader As ProofReader
    Private _hideAddDialog As Boolean
    Private _fileAddWorker As Thread
    Private _pendingFilePath As String
    Private _pendingIsFromPdf As String
    Private _isFocusCheckEnabled As Boolean = True

    Private Sub UpdateFileContentsOnUi()
        ' Invoke runs ShowFileContents on the UI thread and waits for it to finish, so a
        ' background thread can push the current _currentFileContents into the dialog without
        ' touching its controls directly.
        Me.Invoke(New FileAddHandler(AddressOf ShowFileContents), _currentFileContents)
    End Sub

    ''' <summary>
    '''Close file add dialog
    ''' </summary>
    ''' 
    Private Sub CloseFileAddDialog()

        ' The dialog reference is kept after closing, so later calls may still refer to the closed
        ' window; only the open flag is reset.
        If (Not IsNothing(_addDialogWindow)) Then

            _addDialogWindow.Close()
        End If
        _isFileAddOpen = False

    End Sub


    ''' <summary>
    '''update file add dialog content
    ''' </summary>
    ''' <param name="contents" >Type: FileAddContents. file Content</param>
    ''' 
    Private Sub ShowFileContents(ByVal contents As FileAddContents)
        ' Each control is updated from the passed contents, not from _currentFileContents, so the
        ' caller decides which snapshot is shown.
        Try

            ' The refresh before and after the label changes repaints the dialog at once, even
            ' while the UI thread is busy with a long-running caller.
            _addDialogWindow.Refresh()
            ' The contents panel replaces the wait panel on the first update and stays in place
            ' for later files.
            _addDialogWindow.pnlContents.Visible = True
            _addDialogWindow.pnlWait.Visible = False
            _addDialogWindow.lblFileType.Text = contents.fileType
            _addDialogWindow.lblFilename.Text = contents.fileName
            _addDialogWindow.lblSize.Text = contents.fileSize
            _addDialogWindow.lblNumberofAdded.Text = contents.numberOfFileAndOutOf
            _addDialogWindow.Refresh()
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when HasBlockingDialogOpen reports True and this form is visible; any
    ''' other combination gives False.
    ''' </summary>
    Function IsFormActiveAndVisible() As Boolean
        If HasBlockingDialogOpen() Then
            If Not Me.Visible Then
                Return False

            Else
                Return True
            End If


        Else


            Return False


        End If
    End Function

    ''' <summary>
    ''' The result depends on how many forms are open: with one, two or three open forms it returns
    ''' False only when the extra forms are all of the allowed names, the first form can take focus
    ''' and _isFocusCheckEnabled is set; otherwise True.
    ''' </summary>
    Function HasBlockingDialogOpen() As Boolean
        Try
            Dim openWindows As FormCollection = My.Application.OpenForms
            Select Case openWindows.Count
                Case 1
                    If (openWindows(0).CanFocus AndAlso _isFocusCheckEnabled) Then
                        Return False
                    End If
                Case 2
                    If (openWindows(1).Name.Equals("ProofReader") OrElse openWindows(1).Name.Equals("NotificationDlg") OrElse openWindows(1).Name.Equals(ResourceStrings.StringLookup.GetString(24724))) Then


                        ' Uses the non-short-circuit And here, unlike the AndAlso in the
                        ' single-form case, so both operands are always evaluated.
                        If (openWindows(0).CanFocus And _isFocusCheckEnabled) Then
                            Return False
                        End If
                    End If
                Case 3
                    If (openWindows(1).Name.Equals("ProofReader") OrElse openWindows(1).Name.Equals("NotificationDlg") OrElse openWindows(1).Name.Equals(ResourceStrings.StringLookup.GetString(24724))) Then
                        If (openWindows(2).Name.Equals("ProofReader") OrElse openWindows(2).Name.Equals("NotificationDlg") OrElse openWindows(2).Name.Equals(ResourceStrings.StringLookup.GetString(24724))) Then
                            If (openWindows(0).CanFocus And _isFocusCheckEnabled) Then
                                Return False
                            End If
                        End If
                    End If

                ' This branch covers zero forms and four or more forms.
                Case Else
                    Dim index As Integer = 1
                    ' For example, with four forms and no name match, the loop leaves index at 4,
                    ' which equals Count, so False is returned. With zero forms the loop body
                    ' never runs, index stays 1, and control reaches the final Return True.
                    For index = 1 To openWindows.Count - 1
                        If (openWindows(index).Name.Equals(ResourceStrings.StringLookup.GetString(24756))) Then
                            Return True
                        End If
                    Next
                    If (index = openWindows.Count) Then
                        Return False
                    End If
            End Select
            Return True
        Catch ex As Exception
            ' Any exception while reading the forms collection is treated as no blocking dialog.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' When isLoadReminder is False, the form is raised and restored, and the open is refused if a
    ''' dialog blocks it or speech is running. The file then loads through StartFileLoad and is
    ''' passed to PDF extraction or text conversion.
    ''' </summary>
    Private Sub ActivateAndOpen(filename As String, isFromPdf As Boolean, isLoadReminder As Boolean)
        If isLoadReminder Then
            LoadReminder(filename)
        Else
            tmrWaitSpell.Enabled = False


            Me.BringToFront()
            Me.Focus()
            Me.Activate()


            ' The window goes back to the state recorded in the speech session, or to maximized if
            ' none was recorded.
            If Not (IsNothing(AppState.SpeechSession.InitialWindowState)) Then
                Me.WindowState = AppState.SpeechSession.InitialWindowState
            Else
                Me.WindowState = FormWindowState.Maximized
            End If

            Me.Visible = True
            Me.TopMost = False

            Try
                If HasBlockingDialogOpen() Then
                    Exit Sub
                Else
                    ' While the proof reader is speaking, the file and the PDF flag are stored and
                    ' speech is stopped instead of opening. A later call with an empty filename
                    ' picks the stored values up again.
                    If Not IsNothing(prfReader) Then
                        If (prfReader.start) Then
                            callDialogAfterStop = "ReminderDialog"
                            _pendingFilePath = filename
                            ' The Boolean is kept as its string form and turned back with CBool
                            ' when the pending open is replayed.
                            _pendingIsFromPdf = CStr(isFromPdf)
                            prfReader.StopSpeak()
                            Exit Sub


                        End If
                    End If

                    ' An active or paused conversion must be stopped with the user's agreement
                    ' first; answering No abandons the open.
                    If (start Or pause = 1) Then
                        RestoreMinimizedWindow()
                        If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            StopConversion(False)
                        Else
                            Exit Sub
                        End If
                    End If
                End If


            Catch ex As Exception

            End Try


            ' Unregistered copies are capped at five listed files. With five already open, a sixth
            ' request shows the limit window and loads nothing.
            If Not textSpeakerLicensor.IsRegistered() And lvwOpenedFileList.Items.Count >= 5 Then
                ShowLimitReachedWindow()
                Exit Sub
            Else

                If (String.IsNullOrEmpty(filename)) Then

                    If String.IsNullOrEmpty(_pendingFilePath) Then

                        Exit Sub
                    End If

                    filename = _pendingFilePath
                    isFromPdf = CBool(_pendingIsFromPdf)
                End If

                IsFileSource = True
                StartFileLoad(filename)
                ' Spins while pumping window messages until _isLoadComplete turns True. The flag
                ' is then reset, so the next open waits again.
                While (Not _isLoadComplete)
                    Application.DoEvents()
                End While
                IsFileSource = False
                _isLoadComplete = False

                ' A load that listed summary entries ends here unless the batch also failed, in which case
                ' processing continues to the feature check.
                If (_hasSummaryEntries And Not _batchFailed) Then
                    Exit Sub
                ElseIf (Not CanUseFeature()) Then
                    Exit Sub
                Else


                    If (isFromPdf) Then

                        OpenSelectedFileIfAny()
                    Else

                        ConvertText()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the side effects of CanUseFeature matter here; its Boolean result is discarded.
    ''' </summary>
    Private Sub ShowLimitReachedWindow()
        RestoreMinimizedWindow()
        CanUseFeature()
    End Sub

    Private Sub StartFileLoad(filePath As String)
        ' _addedFilePaths is cleared first, so an invalid file leaves it Nothing rather than
        ' holding the previous request.
        _addedFilePaths = Nothing
        If Not IsValidFile(filePath) Then
            AppendToList(_invalidFiles, filePath)
            ' An invalid file with an empty list opens a blank document tab. If files are already
            ' listed, nothing else happens.
            If lvwOpenedFileList.Items.Count < 1 Then
                OpenDocumentTab(False, Nothing)
                Exit Sub
            End If
        Else
            ' The same five-file cap as in ActivateAndOpen is checked again, because this method
            ' can be reached on its own.
            If Not textSpeakerLicensor.IsRegistered() And lvwOpenedFileList.Items.Count >= 5 Then
                ShowLimitReachedWindow()
                Exit Sub
            End If
            _isSingleFileMode = True
            _addedFilePaths = New List(Of String)
            Try
                _addedFilePaths.Add(filePath)
            Catch ex As Exception

            End Try
            ' A fresh dialog is created for each load, with stopAdd cleared, before the worker
            ' starts, so the worker can read and update it right away.
            _addDialogWindow = New FileAddDialog()
            _addDialogWindow.stopAdd = False
            _fileAddWorker = New Thread(AddressOf AddFilesInBackground)
            _fileAddWorker.Name = ResourceStrings.StringLookup.GetString(24820)
            ' The worker uses the selected language for both culture settings, so text it formats
            ' matches the UI language.
            _fileAddWorker.CurrentCulture = New CultureInfo(languageSelected)
            _fileAddWorker.CurrentUICulture = New CultureInfo(languageSelected)
            _fileAddWorker.Start()
            If Not _noWaitMode Then
                Me.Activate()
                ' ShowDialog blocks here until the dialog is closed, for example through
                ' CloseFileAddDialog. In _noWaitMode, the method returns while the
                ' worker is still running.
                _addDialogWindow.ShowDialog(Me)
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub SetEditorHtmlText(html As String)
        Try
            ' Pattern replacement runs before HtmlDecode, so it acts on the raw markup and not on
            ' decoded entities.
            Dim plainText As String = HttpUtility.HtmlDecode(Regex.Replace(html, ResourceStrings.StringLookup.GetString(24842), ResourceStrings.StringLookup.GetString(470)))
            ' The loop repeats until the text no longer contains the searched string, which also
            ' catches matches created by an earlier replacement.
            While plainText.Contains(ResourceStrings.StringLookup.GetString(24866))
                plainText = Regex.Replace(plainText, ResourceStrings.StringLookup.GetString(24866), ResourceStrings.StringLookup.GetString(470))
            End While
            If plainText.Contains(ResourceStrings.StringLookup.GetString(24878)) Then
                plainText = plainText.Replace(ResourceStrings.StringLookup.GetString(24878), ResourceStrings.StringLookup.GetString(21822))
            End If
            ' Assigning Text gives the editor plain text, without formatting.
            txControlEditor.Text = plainText
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The page is downloaded synchronously on the calling thread, so the UI waits for the whole
    ''' response.
    ''' </summary>
    Private Sub LoadWebPageText(url As String)
        Try
            Dim client As New WebClient()
            Dim html As String = client.DownloadString(url)
            Dim endIndex As Integer
            ' Only the first block between the start marker and the end marker is cut out. For
            ' example, with the start marker at index 100, the end marker 40 characters into the
            ' remainder and a 9-character end marker, 49 characters are removed, from index 100 to
            ' 148.
            Dim startIndex As Integer = html.IndexOf(ResourceStrings.StringLookup.GetString(24894), StringComparison.CurrentCultureIgnoreCase)
            If startIndex <> -1 Then
                Dim remainder As String = html.Substring(html.IndexOf(ResourceStrings.StringLookup.GetString(24894), StringComparison.CurrentCultureIgnoreCase))
                ' endIndex is measured from startIndex, because the remainder begins there, so it
                ' can be used directly as the removal length.
                endIndex = remainder.IndexOf(ResourceStrings.StringLookup.GetString(24912), StringComparison.CurrentCultureIgnoreCase)
                If endIndex <> -1 Then
                    html = html.Remove(startIndex, endIndex + ResourceStrings.StringLookup.GetString(24912).Length)
                End If
            End If
            SetEditorHtmlText(ExtractPageText(html))
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the editor holds the converted text. After a failure it first retries as
    ''' protected, which prompts for a password, before recording the file as failed.
    ''' </summary>
    Private Function ConvertPdfToText(pdfPath As String, Optional isProtected As Boolean = False, Optional password As String = Nothing) As Boolean
        Dim result As Boolean
        Try
            Dim converter As New PdfToTextConverter()
            converter.Layout = TextLayout.ReadingLayout
            converter.LicenseKey = ResourceStrings.StringLookup.GetString(24932)
            ' The file dialog is made almost transparent while the password prompt is shown, and
            ' then restored. If the prompt is not confirmed, conversion goes ahead without a
            ' password.
            If isProtected And IsNothing(password) Then
                Dim opacitySetter As New DialogOpacitySetter(AddressOf SetFileDialogOpacity)
                Me.Invoke(opacitySetter, 0.01)
                Dim passwordDialog As New UserPassword(pdfPath)
                If passwordDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    converter.UserPassword = passwordDialog.GetPassword
                    _pdfPassword = converter.UserPassword
                End If
                Me.Invoke(opacitySetter, 1)
            ElseIf isProtected And Not IsNothing(password) Then
                converter.UserPassword = password
            Else
                _pdfPassword = Nothing
            End If
            ' Pumping messages here lets the dialog repaint before the conversion call, which may
            ' take a while.
            Application.DoEvents()
            txControlEditor.Text = converter.ConvertToText(pdfPath)
            result = True
        Catch ex As Exception
            ' For this specific error text, the PDF is copied into a temp folder and converted
            ' from there.
            If ex.Message.StartsWith(ResourceStrings.StringLookup.GetString(25002)) And ex.Message.EndsWith(ResourceStrings.StringLookup.GetString(25074)) Then
                Dim tempPath As String = Path.GetTempPath() + ResourceStrings.StringLookup.GetString(25166) + Path.GetFileName(pdfPath)
                Try
                    If Not Directory.Exists(Path.GetTempPath() + ResourceStrings.StringLookup.GetString(25186)) Then
                        Directory.CreateDirectory(Path.GetTempPath() + ResourceStrings.StringLookup.GetString(25186))
                    End If
                    File.Copy(pdfPath, tempPath)
                    If File.Exists(tempPath) Then
                        ' The retry passes no password, so a protected file asks for it again. The
                        ' Finally block removes the temp copy after that nested conversion has
                        ' returned.
                        Return ConvertPdfToText(tempPath, isProtected, Nothing)
                    End If
                Catch copyEx As Exception

                Finally
                    If File.Exists(tempPath) Then
                        Try
                            File.Delete(tempPath)
                        Catch deleteEx As Exception

                        End Try
                    End If
                End Try
                ' result is still False here when the copy or the retry failed, because it is set
                ' only after a successful conversion.
                Return result
            End If
            ' An unprotected attempt that fails is tried once more as protected. The second
            ' failure reaches the failed-file handling below, so the retries do not loop forever.
            If Not isProtected Then
                Return ConvertPdfToText(pdfPath, True, Nothing)
            End If
            ' The file is added to _failedPdfFiles and reloaded through LoadRecentFile only when
            ' SetFileStatus returns False.
            If Not SetFileStatus(pdfPath, App.Resources2.Strings2.Message046()) Then
                AppendToList(_failedPdfFiles, pdfPath)
                LoadRecentFile(pdfPath)
            End If
            Return False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Only the two recognised format strings cause a save, as Word binary or WordprocessingML; any
    ''' other format writes nothing.
    ''' </summary>
    Private Sub SaveEditorByFormat(filePath As String, editorText As String, format As String)
        Dim saveSettings As New TXTextControl.SaveSettings()
        saveSettings.CssSaveMode = TXTextControl.CssSaveMode.None
        If format.Equals(ResourceStrings.StringLookup.GetString(25196)) Then
            txControlEditor.Save(filePath, TXTextControl.StreamType.MSWord)
        ElseIf format.Equals(ResourceStrings.StringLookup.GetString(25206)) Then
            txControlEditor.Save(filePath, TXTextControl.StreamType.WordprocessingML)
        End If
    End Sub

    Private Sub SaveEditorDocument(filePath As String)
        txControlEditor.Save(filePath, TXTextControl.StreamType.AdobePDF)
    End Sub

    Private Sub ShowPurchaseIfUnregistered()
        ' Without a licensor there is nothing to check, so no purchase form is shown.
        If IsNothing(textSpeakerLicensor) Then
            Exit Sub
        End If
        If Not textSpeakerLicensor.IsRegistered() Then
            RestoreMinimizedWindow()
            ShowPurchaseNowForm()
        End If
    End Sub

    Private Sub RestoreMinimizedWindow()
        Try
            ' TopMost is set for the duration of the restore so the window comes above others, and
            ' the Finally block always clears it again.
            Me.TopMost = True
            If Me.WindowState = FormWindowState.Minimized Then
                Dim restoreNormal As Boolean = False
                If Not IsNothing(AppState.SpeechSession.InitialWindowState) AndAlso AppState.SpeechSession.InitialWindowState = FormWindowState.Normal Then
                    restoreNormal = True
                End If
                ' A minimized window is first maximized and shown, then set to Normal if the
                ' session started in the Normal state.
                Me.WindowState = FormWindowState.Maximized
                Me.Visible = True
                If restoreNormal Then
                    Me.WindowState = FormWindowState.Normal
                End If
                Me.TopMost = True
            End If
        Catch ex As Exception

        Finally
            Me.TopMost = False
        End Try
    End Sub
End Class
