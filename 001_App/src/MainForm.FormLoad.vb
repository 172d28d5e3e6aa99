Imports System.IO
Imports System.Threading
Imports WaveFileJoiner


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Common True/False Variables"

    ''' <summary>
    ''' Replaced with a new instance on every form load, before the window is restored or any file
    ''' is opened.
    ''' </summary>
    Private _feedAudioValues As FeedAudioValues

    ''' <summary>
    ''' overwriteAll variable for overwriting all existing file
    ''' </summary>
    Public overwriteAll As Boolean

#End Region

#Region "Common Integer Variables"

    ''' <summary>
    ''' Bug reporter queue id
    ''' </summary>
    Private _bugReportQueueId As Integer

    ''' <summary>
    ''' Result of AddNotPresentVoiceOfIvonaToList on the unregistered start. When True,
    ''' RefreshPlayAudioMenu is skipped.
    ''' </summary>
    Private _hasMissingVoices As Boolean

    ''' <summary>
    ''' Result of the same AddNotPresentVoiceOfIvonaToList call, taken on the registered start path.
    ''' </summary>
    Private _ivonaPromptPending As Boolean

#End Region

#Region "List/Array Objects"

    ''' <summary>
    ''' Error codes stored as strings. TryRemoveCallbackAndInvoke compares them against
    ''' errorCode.ToString(), so entries must be plain decimal text.
    ''' </summary>
    Private _ignoredErrorCodes As List(Of String)

    ''' <summary>
    ''' Error names that make TryRemoveCallbackAndInvoke release the speech resources, checked only
    ''' when the code did not already match.
    ''' </summary>
    Private _ignoredErrorNames As List(Of String)

    ''' <summary>
    ''' When True, handling a listed error in TryRemoveCallbackAndInvoke also clears
    ''' _isInitializing.
    ''' </summary>
    Private _resetVoiceOnError As Boolean

    ''' <summary>
    ''' object to lock file write (deleting) 
    ''' </summary>
    Private _fileDeleteLock As Object

#End Region

#Region "Form Load Events"

    ''' <summary>
    ''' Schedules are rebuilt first, then the bug queue and the open-file callback are set up, then
    ''' the window is restored, and only then does one of three start paths run: file argument,
    ''' unregistered, or registered.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The reminder list read from XML feeds CreateDeletedSchedules, which runs after the
            ' older-version schedules have been removed.
            Dim reminder As Settings.ReminderSetting = ReminderSettings.ReadReminderFromXml()
            TaskSchedulerWrapper.TaskScheduler.RemoveOlderVersionSchedules()
            TaskSchedulerWrapper.TaskScheduler.CreateDeletedSchedules(reminder.ReminderList)
            ' Create a new bug report queue
            Me._bugReportQueueId = Me.TSBugReporter.CreateQueue("Queue")

            ' Register the callback that opens files in this window
            AppState.SpeechSession.OpenFileCallback = New AppState.SpeechSession.OpenFileCallbackHandler(AddressOf Me.ActivateAndOpen)

            Me._feedAudioValues = New FeedAudioValues

            ' Restore the form location and size
            Me.Location = settings.appState.MainWindowLocation
            ' WindowState is set before Size, so the restored size is applied after the form has
            ' left any minimized or maximized state.
            Me.WindowState = settings.appState.MainWindowState
            Me.Size = settings.appState.MainWindowSize

            ' Check the command line arguments
            ' If argument given, with text file to open
            If Environment.GetCommandLineArgs.Length > 1 AndAlso Environment.GetCommandLineArgs(1).Equals(TaskSchedulerWrapper.TaskScheduler.ReminderCommandLine, StringComparison.InvariantCultureIgnoreCase) = False Then
                Me.IsFileSource = True
                Me.CloseSplashScreen()
                Me.StartFileLoad(Environment.GetCommandLineArgs(1))
                Me.ShowMainWindow()

                ' A third command-line argument makes the loaded file convert straight away.
                ' Otherwise only RefreshPlayAudioMenu runs.
                If Environment.GetCommandLineArgs.Length > 2 Then
                    Me.ConvertText()
                Else
                    Me.RefreshPlayAudioMenu()
                End If
            Else

                ' If not registered
                If Me.textSpeakerLicensor.IsRegistered = False Then
                    Me._isUnregisteredStart = True
                    Me.PrepareSpeechData(False)
                    Me.ShowMainWindow()
                    ' Set after ShowMainWindow, so the window is already visible while the
                    ' missing-voice check runs.
                    Me._isInitializing = True
                    Me._hasMissingVoices = Me.AddNotPresentVoiceOfIvonaToList()
                    If Not Me._hasMissingVoices Then
                        Me.RefreshPlayAudioMenu()
                    End If
                Else

                    If Me.settings.quickStart Or (Me.textSpeakerLicensor.IsRegistered = True) Then
                        Me.ShowMainWindow()
                        Me.CloseSplashScreen()
                        ' Starts from an empty document. The page label and the PageChanged
                        ' handler are enabled only on this path.
                        Me.OnNewClick(Nothing, Nothing)
                        Me.lblPageNo.Visible = True
                        AddHandler Me.txControlEditor.PageChanged, AddressOf Me.UpdatePageStatus
                        Me._ivonaPromptPending = Me.AddNotPresentVoiceOfIvonaToList()
                        ' With quickStart on, StartQuickStartDelay(False) is called as soon as the new
                        ' document exists.
                        If Me.settings.quickStart = True Then
                            Me.StartQuickStartDelay(False)
                        End If
                    End If

                End If
            End If

            Me._isFileAddOpen = False
            Me.UpdateClipboardMenus()

            ' To reset overwriteAll status
            Me.overwriteAll = False

            ' To reset requiredSaveAsText status
            Me.requiredSaveAsText = False
            ' Puts the caret at the start of the document with nothing selected, whichever start
            ' path ran.
            Me.txControlEditor.Select(0, 0)

            Me.RefreshFileState()
            Me.CloseSplashScreen()
            Thread.CurrentThread.Name = LanguagesString.StringMainForm42
        Catch ex As Exception
            ' On failure the menus are refreshed and Opacity is forced to 1 so the form is still
            ' shown. Errors from closing the splash screen are swallowed.
            Me._isFileAddOpen = False

            Me.UpdateClipboardMenus()

            Try
                Me.CloseSplashScreen()
            Catch ex1 As Exception

            End Try

            Me.Opacity = 1
        Finally
            ' Runs whether loading succeeded or not. If LoadHotKeys returns False, MenuVoicesSub
            ' is opened, and any exception here is ignored.
            Try
                AddHandler Me.hook.KeyPressed, AddressOf Me.hook_KeyPressed
                If Me.LoadHotKeys() = False Then
                    Me.MenuVoicesSub()
                End If

            Catch ex As Exception

            End Try
        End Try
    End Sub

#End Region


#Region "Main Form Handlers"
    ''' <summary>
    ''' While reading is in progress (start is True), a click only queues ConfirmAndReset. When
    ''' idle, voice type 4 queues SpeakSelection; any other type inserts the clicked item's text wrapped
    ''' in two resource strings.
    ''' </summary>
    Private Sub OnVoiceChangeItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuVoiceChange.DropDownItemClicked, cmnuVoiceChange.DropDownItemClicked
        If Not Me.start Then
            If Me.CheckTheVoiceType() = 4 Then
                Me.BeginInvoke(New ApplyVoiceSettingsDelegate(AddressOf Me.SpeakSelection))
            Else
                ' With no selection the wrapped text goes in at the caret. With a selection, the
                ' wrapped item replaces the selection.
                If Me.txControlEditor.Selection.Length = 0 Then
                    Me.txControlEditor.Selection.Text = My.Resources.Strings.StringHtmlXml5 + e.ClickedItem.Text + My.Resources.Strings.StringHtmlXml14
                Else
                    Me.txControlEditor.Selection.Text = My.Resources.Strings.StringHtmlXml5 + e.ClickedItem.Text + My.Resources.Strings.StringHtmlXml14
                End If
            End If
        Else
            Me.BeginInvoke(New ApplyVoiceSettingsDelegate(AddressOf Me.ConfirmAndReset))
        End If
    End Sub

    ''' <summary>
    ''' The clicked item's text is passed to OpenDocument through BeginInvoke, so it runs later on
    ''' the UI message loop. Errors raised while queuing are swallowed.
    ''' </summary>
    Private Sub OnRecentFileItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuRecentFiles.DropDownItemClicked
        Try
            Dim openDocumentDelegate = New DialogInvokeDelegate(AddressOf OpenDocument)
            Me.BeginInvoke(openDocumentDelegate, e.ClickedItem.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the secondary status bar.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub UpdateStatusBarVisibility(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Shows StatusbarSub only while the first content of the status container is hidden, and
        ' then sizes the file label to 35 pixels less than the bar.
        Try
            If Me.dockManager.Contents(0).Visible = False Then
                Me.StatusbarSub.Visible = True
                Me.ToolStripStatusFileOpen.Width = Me.StatusbarSub.Width - 35
            Else
                Me.StatusbarSub.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same deferred pattern as OnRecentFileItemClicked, but the clicked item's text goes to
    ''' OpenMediaFile.
    ''' </summary>
    Private Sub OnAudioFileItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)

        Try
            Dim openMediaDelegate = New DialogInvokeDelegate(AddressOf OpenMediaFile)
            Me.BeginInvoke(openMediaDelegate, e.ClickedItem.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the window state when the form is resized
    ''' </summary>
    Private Sub OnResizeSaveState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Minimized is never stored, so prevFormState keeps the last normal or maximized state to
        ' return to.
        If Me.WindowState <> FormWindowState.Minimized Then
            AppState.SpeechSession.prevFormState = Me.WindowState
        End If
        If Not Me._isFullScreen Then
            Me.CloseSplashScreen()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Handles the tstrpbPurchaseVoice click and opens the help link.
    ''' </summary>
    Private Sub OnRefreshTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstrpbPurchaseVoice.Click
        Me.OpenHelpLink()
    End Sub

    ''' <summary>
    ''' Stores the pending error code.
    ''' </summary>
    ''' <param name="errorName"></param>
    ''' <param name="errorMessage"></param>
    ''' <param name="errorCode"></param>
    Private Sub SetPendingErrorCode(ByVal errorName As String, ByVal errorMessage As String, ByVal errorCode As Integer)
        ' Keeps the third argument in _lastErrorCode. TryRemoveCallbackAndInvoke supplies its
        ' error code in that position.
        If Not IsNothing(errorCode) Then
            Me._lastErrorCode = errorCode
        End If
    End Sub


    ''' <summary>
    ''' Removes the speech resources when the error is one to be handled, then passes the error on.
    ''' </summary>
    ''' <param name="errorName">Name of the error</param>
    ''' <param name="errorMessage">Error message</param>
    ''' <param name="errorCode">Error code</param>
    ''' <remarks></remarks>
    Private Function TryRemoveCallbackAndInvoke(ByVal errorName As String, ByVal errorMessage As String, ByVal errorCode As Integer) As Boolean
        ' A code in _ignoredErrorCodes, or failing that a name in _ignoredErrorNames, leads to the
        ' cleanup below and a True result. Any other error is only queued for storage, and the
        ' result is False.
        If Not IsNothing(errorCode) AndAlso Me._ignoredErrorCodes.Contains(errorCode.ToString()) Then
        ElseIf Not IsNothing(errorName) AndAlso Me._ignoredErrorNames.Contains(errorName) = True Then

        Else
            Me.BeginInvoke(New ScriptCallback(AddressOf SetPendingErrorCode), errorName, errorMessage, errorCode)
            Return False
        End If

        Me.GetSpeechEngine().UnregisterCallback(Chant.[Shared].ChantCallback.[Error])
        ' count is one less than the number of resources. Index 0 is removed count+1 times, so the
        ' list empties from the front; for example 3 resources give count 2 and three removals.
        Dim count As Integer = Me.GetSpeechEngine().GetResourceCount(Chant.[Shared].ChantSpeechResource.TTS_SESSION, 0) - 1
        If count > -1 Then
            For resource As Integer = 0 To count
                Me.GetSpeechEngine().RemoveResource(Chant.[Shared].ChantSpeechResource.TTS_SESSION, 0)
            Next
        End If
        If Me._resetVoiceOnError Then
            Me._isInitializing = False
        End If
        ' In both branches the error code reaches _lastErrorCode asynchronously, after this method
        ' has already returned.
        Me.BeginInvoke(New ScriptCallback(AddressOf SetPendingErrorCode), errorName, errorMessage, errorCode)

        Return True
    End Function

    ''' <summary>
    ''' Handles event when voice is expired.
    ''' </summary>
    ''' <param name="nameOfExpiredVoices">Name of voice expired voices form main list view</param>
    Private Sub ConfirmVoiceExpired(ByVal nameOfExpiredVoices As String)
        ' The voices page opens only if the user answers Yes to ConfirmVoiceChange.
        If Me.ConfirmVoiceChange(nameOfExpiredVoices) = DialogResult.Yes Then
            VoiceExpiredAction()
        End If
    End Sub

    Public Sub VoiceExpiredAction()
        OpenLink(App.Resources2.Strings2.VoicesPageUrl())
    End Sub

    Private Sub OnDebugMessage(ByVal message As String)


    End Sub

    Private Sub OnWarningMessage(ByVal message As String)


    End Sub

    ''' <summary>
    ''' Deletes the files.
    ''' </summary>
    ''' <param name="joinFileList">The files to delete.</param>
    Private Sub DeleteFiles(ByVal joinFileList As String())
        ' The lock serialises deletions across threads. A failed delete is swallowed so the
        ' remaining files are still tried, and paths that do not exist are skipped.
        SyncLock Me._fileDeleteLock
            Dim file_temp As String
            For Each file_temp In joinFileList
                Try
                    If File.Exists(file_temp) Then
                        File.Delete(file_temp)
                    End If
                Catch ex As Exception

                End Try
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Gets the destination path.
    ''' </summary>
    ''' <param name="fileName">Name of the file.</param>
    ''' <param name="outPath">The out path.</param>
    ''' <returns></returns>
    Private Function GetUniqueDirectoryName(ByVal fileName As String, ByVal outPath As String) As String
        ' The trailing backslash is trimmed so the Directory.Exists check matches. While the name
        ' is taken, candidates are built from the resource pattern with the base path and a
        ' counter starting at 1, then 2, and so on, until a free name is found.
        Dim destinationPath As String = Path.Combine(outPath, fileName).TrimEnd("\"c)
        Dim iCount As Integer = 1
        Do While Directory.Exists(destinationPath)
            destinationPath = String.Format(My.Resources.Strings.DetinationFolderNAme, Path.Combine(outPath, fileName).TrimEnd("\"c), iCount)
            iCount += 1
        Loop
        Return destinationPath
    End Function

    ''' <summary>
    ''' Deletes the selected folder
    ''' </summary>
    ''' <param name="destinationDirectory">directory to be deleted.</param>
    Private Sub DeleteDirectorySafe(ByVal destinationDirectory As String)
        Try
            If Directory.Exists(destinationDirectory) Then
                ' Deletes recursively, contents included. Any failure leaves the folder in place
                ' without raising an error.
                Directory.Delete(destinationDirectory, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Joins the temporary wave files into output files.
    ''' </summary>
    ''' <param name="state">The output file path.</param>
    Private Sub JoinWaveFilesWorker(ByVal state As [Object])
        ' Kept outside the Do loop, so the parts folder is deleted and created only once, for the
        ' first part.
        Dim destinationFolderCreationStatus As Boolean
        ' Outdir directory flag, to create only once.
        Try
            ' state is the requested output path. The part folder and the part names are all
            ' derived from it.
            Dim outputFile As String = state.ToString()
            Try

                Me._isJoining = True
                Me._outputFiles = New List(Of String)
                If Not IsNothing(Me.TempFiles) AndAlso Me.TempFiles.Count > 0 Then
                    ' Each pass consumes the whole of TempFiles and then clears it. Another pass
                    ' runs only if TempFiles holds items again by the time the loop condition is
                    ' checked.
                    Do
                        Dim collectFiles As New List(Of String)
                        Dim info As FileInfo = Nothing
                        Dim length As Long = 0
                        Dim partNumber As Integer = 0
                        Dim destinationFolder As String = String.Empty
                        For listIndex As Integer = 0 To Me.TempFiles.Count - 1
                            info = New FileInfo(Me.TempFiles(listIndex))
                            length += info.Length
                            ' The running total is compared with 3221225472 bytes (3 × 1024³).
                            ' Example: temp files of 2, 1.5 and 1 GiB give 2 (kept), then 3.5, so
                            ' the first two are merged as part 1 and the total resets; the 1 GiB
                            ' file is left over as part 2. The file that crosses the limit is
                            ' included, so a part can exceed it.
                            If length >= 3221225472 Then
                                collectFiles.Add(Me.TempFiles(listIndex))
                                If collectFiles.Count <> 0 Then
                                    partNumber += 1
                                    Dim partFileName As String
                                    ' Before the first part, any folder named after the output
                                    ' file is deleted recursively, then a unique folder name is
                                    ' chosen and created.
                                    If Not destinationFolderCreationStatus Then
                                        Me.DeleteDirectorySafe(Path.Combine(Path.GetDirectoryName(outputFile), Path.GetFileNameWithoutExtension(outputFile)))
                                        destinationFolder = Me.GetUniqueDirectoryName(Path.GetFileNameWithoutExtension(outputFile), Path.GetDirectoryName(outputFile))
                                        If Not Directory.Exists(destinationFolder) Then
                                            Directory.CreateDirectory(destinationFolder)
                                        End If
                                    End If
                                    destinationFolderCreationStatus = True
                                    ' Part name is the output's base name plus the resource
                                    ' separator, the part number and the output's extension,
                                    ' placed inside the parts folder.
                                    partFileName = Path.Combine(Path.GetDirectoryName(outputFile), Path.Combine(destinationFolder, Path.GetFileNameWithoutExtension(outputFile) + My.Resources.Strings.StringMainForm39 + partNumber.ToString() + Path.GetExtension(outputFile)))
                                    Me._outputFiles.Add(partFileName)
                                    Dim engineOfWaveJoin As New WaveFileJoiner.Engine
                                    ' The shared Engine.GlobalDataLength is set to 0 before every
                                    ' Merge call, on both merge paths.
                                    WaveFileJoiner.Engine.GlobalDataLength = 0
                                    Try
                                        ' Any existing file at the part path is removed first. A
                                        ' failed delete is ignored and Merge still runs.
                                        If File.Exists(partFileName) Then
                                            File.Delete(partFileName)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                    engineOfWaveJoin.Merge(collectFiles.ToArray(), partFileName)
                                    collectFiles.Clear()
                                    length = 0
                                End If
                            Else
                                collectFiles.Add(Me.TempFiles(listIndex))
                            End If
                        Next
                        ' Leftover files become a numbered part when earlier parts exist.
                        ' Otherwise they become the output file itself, so a small job yields one
                        ' file and no folder.
                        If collectFiles.Count > 0 Then
                            partNumber += 1
                            Dim leftoverFileName As String
                            If destinationFolderCreationStatus Then
                                leftoverFileName = Path.Combine(Path.GetDirectoryName(outputFile), Path.Combine(destinationFolder, Path.GetFileNameWithoutExtension(outputFile) + My.Resources.Strings.StringMainForm39 + partNumber.ToString() + Path.GetExtension(outputFile)))
                            Else
                                leftoverFileName = outputFile
                            End If
                            Me._outputFiles.Add(leftoverFileName)
                            Try
                                If File.Exists(leftoverFileName) Then
                                    File.Delete(leftoverFileName)
                                End If
                            Catch ex As Exception
                            End Try
                            ' A single leftover temp file is moved rather than merged, so it no
                            ' longer exists at its temp path afterwards.
                            If collectFiles.Count = 1 Then

                                My.Computer.FileSystem.MoveFile(collectFiles(0), leftoverFileName)
                            Else
                                Dim joiner As New Engine
                                WaveFileJoiner.Engine.GlobalDataLength = 0
                                joiner.Merge(collectFiles.ToArray(), leftoverFileName)
                            End If
                            collectFiles.Clear()
                        End If
                        Me.TempFiles.Clear()
                        ' Engine.ErrorDetail is shared, so a message left by any merge in this
                        ' pass gets logged here.
                        If Not String.IsNullOrEmpty(Engine.ErrorDetail) Then
                            Me.WriteLog(Engine.ErrorDetail)

                        End If
                    Loop While (Not IsNothing(Me.TempFiles) AndAlso Not Me.TempFiles.Count = 0)

                End If

            Finally
                ' Runs even after an exception during merging. When the only output is a part
                ' inside the folder, it is renamed to the output file's name, after any file of
                ' that name in the same folder has been deleted.
                If Not IsNothing(Me._outputFiles) Then
                    If Me._outputFiles.Count = 1 Then
                        If destinationFolderCreationStatus Then
                            If File.Exists(Path.Combine(Path.GetDirectoryName(Me._outputFiles(0)), Path.GetFileName(outputFile))) Then
                                Try
                                    File.Delete(Path.Combine(Path.GetDirectoryName(Me._outputFiles(0)), Path.GetFileName(outputFile)))
                                Catch ex As Exception
                                End Try
                            End If
                            My.Computer.FileSystem.RenameFile(Me._outputFiles(0), Path.GetFileName(outputFile))
                            Me._outputFiles(0) = outputFile

                        End If
                    End If
                    ' Called whenever _outputFiles exists, including after a failure; the list row
                    ' changes only when there is more than one part.
                    Me.UpdateOpenedFileListItem()
                End If

                Me._isJoining = False
            End Try

        Catch ex1 As System.Threading.ThreadAbortException
            ' nothing
        End Try

        ' Runs after the join has finished or after a thread abort has been swallowed.
        Try
            If Not String.IsNullOrEmpty(Me.OutputFolder) Then
                If Directory.Exists(Me.OutputFolder) Then
                    Directory.Delete(Me.OutputFolder)
                End If
            End If
        Catch ex1 As UnauthorizedAccessException
            ' Ignore..
        Catch ex1 As IOException
            ' Ignore..
        End Try
    End Sub

    Private Sub UpdateOpenedFileListItem()
        ' The worker thread hands the update to the UI thread with a blocking Invoke, so the list
        ' is only touched on the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New RefreshHandler(AddressOf UpdateOpenedFileListItem))
        Else
            ' Only split results change the row: column 4 and the mP3 entry get the first part,
            ' and the Flatview entry gets the full part list.
            If (Me._outputFiles.Count > 1) Then
                Me.lvwOpenedFileList.Items(Me._currentFileIndex).SubItems(4).Text = Path.GetFileName(Me._outputFiles(0))
                Me.UpdateListItem(Me._currentFileIndex)
                Me.UpdateListItemData(ConvertStatus.mP3, "", Me._outputFiles(0), False, False, Nothing, Nothing)
                Me.UpdateListItemData(ConvertStatus.Flatview, "", "", False, False, Nothing, Me._outputFiles)
            End If

        End If

    End Sub
End Class
