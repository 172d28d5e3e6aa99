Imports System.IO
Imports System.Threading
Imports Crownwood.Magic.Docking
Imports Chant.SpeechKit
Imports App.Resources
Imports App.Resources2

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private _isExiting2 As Boolean
    ''' <summary>
    ''' Paths offered by the play-audio menu. RebuildRecentFilesMenu lists only the entries that
    ''' still exist on disk, so stale paths can stay here without showing up.
    ''' </summary>
    Private _filePaths As List(Of String)
    Private isSystemUpgrade As Boolean
    ''' <summary>
    ''' PrepareSpeechData waits in a message loop until this becomes True, then sets it back to
    ''' False so the next wait starts cleared.
    ''' </summary>
    Private _isLoadComplete As Boolean
    ''' <summary>
    ''' Base folder for per-language data. Every use trims a trailing backslash before Path.Combine.
    ''' </summary>
    Private _appDataFolder As String
    Private _dockContent As Content
    Private _listPanel As Panel
    Private _statusWindow As WindowContent

    Public docPath As String
    ''' <summary>
    ''' Records which request led to the stop. OpenDocumentTab and CloseDocument each store a
    ''' different looked-up text here right before calling StopConversion(False).
    ''' </summary>
    Public callDialogAfterStop As String


#Region "Opening files"


    ''' <summary>
    ''' Adds or reuses the blank new-document entry. force takes this path even while start is True,
    ''' and textSelectedInNewFile, when given, becomes the new document's text.
    ''' </summary>
    Private Sub OpenDocumentTab(Optional force As Boolean = False, Optional textSelectedInNewFile As String = Nothing)

        ' Ignores calls made before loading has finished.
        If Not _isLoaded Then Exit Sub

        ' Re-enters on the UI thread, because the list view and editor must be touched only there.
        If InvokeRequired Then
            Invoke(New OpenDocumentHandler(AddressOf OpenDocumentTab), force, textSelectedInNewFile) : Exit Sub
        End If


        If Not start Or force Then

            Dim documentPath As String = ""

            'Add Listing in the Open Document List

            If GetReaderPlayingOrPausedOrStopped() = 2 Then
                ' A reader state of 2 ends the request with nothing changed.
                Exit Sub
            End If

            ' Unregistered copies are limited by item count: with 4 entries the new one is added,
            ' with 5 or more ShowLimitReachedWindow runs instead. And evaluates both sides.
            If Not textSpeakerLicensor.IsRegistered And lvwOpenedFileList.Items.Count >= 5 Then
                ShowLimitReachedWindow()

                Exit Sub

            End If

            ' Only one blank entry can exist because its item key is the looked-up text. If it is
            ' already listed, it is reselected and cleared instead of added again; any supplied
            ' text is inserted and HandleEditorChanged(Nothing, Nothing) runs.
            If lvwOpenedFileList.Items.ContainsKey(ResourceStrings.StringLookup.GetText(22474)) Then
                Dim itemindex As Integer = lvwOpenedFileList.Items.IndexOfKey(ResourceStrings.StringLookup.GetText(22474))
                lvwOpenedFileList.Items(itemindex).Selected = True
                txControlEditor.ResetContents()

                If Not IsNothing(textSelectedInNewFile) Then

                    txControlEditor.Selection.Text = textSelectedInNewFile

                    HandleEditorChanged(Nothing, Nothing)

                End If

                Exit Sub

            End If


            lblTitle.Text = ResourceStrings.StringLookup.GetText(22474)

            ' The previous path is kept so HighlightOpenedFile can use it after the new item is
            ' added.
            Dim previousFilePath As String = _currentFilePath
            _currentFilePath = ""

            txControlEditor.ResetContents()

            ' The first column stays empty. Subitems follow in column order: name, two looked-up
            ' texts, then an empty one.
            Dim item As ListViewItem = New ListViewItem("")

            Try
                documentPath = ResourceStrings.StringLookup.GetText(22474)
                item.SubItems.Add(documentPath)
                ' The Tag carries the entry's data store, built by CreateDataStore with the two
                ' True flags.
                item.Tag = CreateDataStore(documentPath, Nothing, True, True, Nothing, Nothing, Nothing)
                item.ToolTipText = ResourceStrings.StringLookup.GetText(22474)
                ' Setting Name is what lets the ContainsKey check above find this entry on later
                ' calls.
                item.Name = ResourceStrings.StringLookup.GetText(22474)

                If Not start Then AppState.SpeechSession.LastText = ""

            Catch e As Exception

            End Try

            ' The icon is chosen by the extension of docPath joined with the looked-up suffix.
            item.ImageIndex = GetExtensionIconIndex(docPath & ResourceStrings.StringLookup.GetText(22536))


            item.SubItems.Add(ResourceStrings.StringLookup.GetText(22600))
            item.SubItems.Add(ResourceStrings.StringLookup.GetText(22630))
            item.SubItems.Add("")

            ' Invoke runs AddOpenedFile synchronously on the UI thread, so the item is in the list
            ' before HighlightOpenedFile runs.
            Me.Invoke(New AddListItem(AddressOf Me.AddOpenedFile), item, documentPath)

            HighlightOpenedFile(previousFilePath)

            txControlEditor.Focus()  'Increases reliability

            If lvwOpenedFileList.SelectedItems.Count > 0 Then
                lvwOpenedFileList.SelectedItems(0).Selected = False 'Necessary for SelectedIndexChanged event to actually fire
            End If

            ' Puts the selection at the start of the now-empty document so inserted text lands at
            ' position 0.
            txControlEditor.Select(0, 1)

            If Not IsNothing(textSelectedInNewFile) Then

                txControlEditor.Selection.Text = textSelectedInNewFile

                ' The new text's reading position is stored at once.
                SaveReadingPosition()

            End If

        Else

            ' Busy branch: the window is restored so the prompt is visible, and stopping happens
            ' only if the user answers Yes.
            RestoreMinimizedWindow()


            If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

                callDialogAfterStop = ResourceStrings.StringLookup.GetText(22642)

                StopConversion(False)

            End If

        End If

    End Sub


    ''' <summary>
    ''' Loads filePath into the editor when idle. The reader state must be exactly 1, otherwise
    ''' nothing happens. Undo is cleared and the reading position saved before the switch.
    ''' </summary>
    Private Sub LoadRecentFile(ByVal filePath As String)

        If Not start Then

            ' The button is disabled before the state check, so it is off even when the method
            ' returns early.
            tmrWaitSpell.Enabled = False

            If GetReaderPlayingOrPausedOrStopped() <> 1 Then Exit Sub

            txControlEditor.ClearUndo()

            SaveReadingPosition()

            ' The comparison is case-insensitive under the current culture; only a non-placeholder
            ' path triggers RemoveInactivePlaceholder.
            If Not filePath.Equals(ResourceStrings.StringLookup.GetText(22474), StringComparison.CurrentCultureIgnoreCase) Then
                RemoveInactivePlaceholder()
            End If


            CloseDocumentByPath(filePath)

            ' If loading left the list empty, a blank entry is added. True is needed to get past
            ' the start check.
            If lvwOpenedFileList.Items.Count <= 0 Then
                OpenDocumentTab(True)
            End If

            UpdateMenuState()

        Else
            RestoreMinimizedWindow()


            ' On Yes, conversion is stopped and CloseDocument(True) runs; True forces its close
            ' path even though start was set.
            If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                StopConversion(False)

                CloseDocument(True)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Closes the current document by passing an empty path to CloseDocumentByPath, then makes sure at
    ''' least one list entry remains.
    ''' </summary>
    Private Sub CloseDocument(Optional force As Boolean = False)

        Dim readerState As Integer

        If InvokeRequired Then
            Invoke(New CloseDocumentHandler(AddressOf CloseDocument), force) : Exit Sub
        End If

        ' With start False and pause 0 the document closes; with pause 1 the user is prompted;
        ' force = True closes in every case.
        If Not (start Or pause = 1) Or force Then

            tmrWaitSpell.Enabled = False

            readerState = GetReaderPlayingOrPausedOrStopped()

            ' A reader state of 2 ends the close with nothing changed.
            If readerState = 2 Then Exit Sub

            txControlEditor.ClearUndo()

            SaveReadingPosition()

            If Not _currentFilePath.Equals(ResourceStrings.StringLookup.GetText(22474), StringComparison.CurrentCultureIgnoreCase) Then
                RemoveInactivePlaceholder()
            End If

            CloseDocumentByPath("")

            If lvwOpenedFileList.Items.Count <= 0 Then
                OpenDocumentTab(True)
            End If

            UpdateMenuState()

        Else
            RestoreMinimizedWindow()

            If ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

                callDialogAfterStop = ResourceStrings.StringLookup.GetText(22660)

                StopConversion(False)

            End If

        End If

    End Sub


    ''' <summary>
    ''' Applies a fixed page layout: top margin 40 and page size 950 by 1500 in the control's units.
    ''' Undo is cleared afterwards so the change cannot be undone.
    ''' </summary>
    Private Sub ResetPageLayout()

        If InvokeRequired Then
            Invoke(New CancelHandler(AddressOf ResetPageLayout))
        Else

            Try

                Cursor = Cursors.WaitCursor

                txControlEditor.PageMargins.Top = 40


                txControlEditor.PageSize = New Size(950, 1500)

                txControlEditor.Refresh()


                txControlEditor.ClearUndo()

            Catch ex As Exception

            Finally
                ' Resetting the cursor in Finally keeps the wait cursor from staying on when a
                ' layout step throws.
                Cursor = Cursors.Default
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Resets the layout, then shows the form. BringToFront and ClearUndo sit in Finally, so they
    ''' run even if the layout or refresh throws.
    ''' </summary>
    Private Sub ShowMainWindow()

        Try

            ResetPageLayout()
            Visible = True
            Refresh()

        Catch ex As Exception

        Finally
            BringToFront()
            txControlEditor.ClearUndo()
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Runs one quick-start action. The settings choice applies a language only when the dialog
    ''' returns OK; exceptions from any action are swallowed.
    ''' </summary>
    Private Sub HandleQuickStart(ByVal choice As QuickStart)

        Try

            If choice = QuickStart.Open Then
                OpenFile()
            ElseIf choice = QuickStart.Pronunciation Then

                ShowPronunciationDialog()
            ElseIf choice = QuickStart.Setting Then

                Dim dialog As New SettingsDialog

                If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ApplyLanguageAsync(dialog.LanguageSelected)
                End If

            ElseIf choice = QuickStart.Tutorial Then

                ShowTutorial()

            ElseIf choice = QuickStart.Voice Then

                SetTheVoiceSettings()
            ElseIf choice = QuickStart.Guid Then

                OpenHelpLink()

            End If

        Catch exp As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Matches the start of the current culture's English name against looked-up prefixes in order,
    ''' and the first match wins. The StartsWith calls are case-sensitive and culture-sensitive. Two
    ''' prefixes map to the same result, and an unmatched culture gets the same value as the first
    ''' branch.
    ''' </summary>
    Private Function GetLanguageFolderName() As String

        Dim cultureName As String = Thread.CurrentThread.CurrentCulture.EnglishName

        If cultureName.StartsWith(ResourceStrings.StringLookup.GetText(21958)) Then
            Return ResourceStrings.StringLookup.GetText(22680)
        ElseIf cultureName.StartsWith(ResourceStrings.StringLookup.GetText(21976)) Then
            Return ResourceStrings.StringLookup.GetText(22750)
        ElseIf cultureName.StartsWith(ResourceStrings.StringLookup.GetText(21992)) OrElse cultureName.StartsWith(ResourceStrings.StringLookup.GetText(22818)) Then

            Return ResourceStrings.StringLookup.GetText(22836)

        ElseIf cultureName.StartsWith(ResourceStrings.StringLookup.GetText(22008)) Then
            Return ResourceStrings.StringLookup.GetText(22904)
        ElseIf cultureName.StartsWith(ResourceStrings.StringLookup.GetText(22026)) Then
            Return ResourceStrings.StringLookup.GetText(22974)
        ElseIf cultureName.StartsWith(ResourceStrings.StringLookup.GetText(22050)) Then
            Return ResourceStrings.StringLookup.GetText(23050)
        End If

        Return ResourceStrings.StringLookup.GetText(22680)

    End Function


    ''' <summary>
    ''' Rebuilds the stored copy of the language file in the following order: delete the old copy,
    ''' ensure the folder exists, copy docPath &amp; fileName, make it read-only. Unless skipLoad is
    ''' True, it then loads the copy and waits until the load completes.
    ''' </summary>
    Private Sub PrepareSpeechData(Optional skipLoad As Boolean = False)

        Dim fileName As String

        Try

            fileName = GetLanguageFolderName()

            DeleteStoredFile()

            If Not Directory.Exists(Path.Combine(_appDataFolder.TrimEnd("\"c), ResourceStrings.StringLookup.GetText(23120))) Then
                Directory.CreateDirectory(Path.Combine(_appDataFolder.TrimEnd("\"c), ResourceStrings.StringLookup.GetText(23120)))
            End If

            ' DeleteStoredFile has just run, so this copy normally happens on every call. It is
            ' skipped only if the old file survived the delete.
            If Not File.Exists(Path.Combine(_appDataFolder.TrimEnd("\"c), ResourceStrings.StringLookup.GetText(23120)) & ResourceStrings.StringLookup.GetText(22536)) Then
                CopyFileStream(docPath & fileName, Path.Combine(_appDataFolder.TrimEnd("\"c), ResourceStrings.StringLookup.GetText(23120)) & ResourceStrings.StringLookup.GetText(22536))
            End If

            ' Marked read-only after copying. DeleteStoredFile clears the attribute again before
            ' its next delete.
            MakeStoredFileReadOnly()


            If File.Exists(Path.Combine(_appDataFolder.TrimEnd("\"c), ResourceStrings.StringLookup.GetText(23120)) & ResourceStrings.StringLookup.GetText(22536)) Then
                If Not skipLoad Then
                    _noWaitMode = True
                    StartFileLoad(Path.Combine(_appDataFolder.TrimEnd("\"c), ResourceStrings.StringLookup.GetText(23120)) & ResourceStrings.StringLookup.GetText(22536))
                    ' DoEvents keeps the UI pumping messages, but this method does not return
                    ' until _isLoadComplete is True.
                    Do Until _isLoadComplete
                        Application.DoEvents()
                    Loop
                    _isLoadComplete = False
                End If
            End If

        Catch ex As Exception
            ShowErrorReporter(ex, ResourceStrings.StringLookup.GetText(23154))
        End Try

    End Sub

    ''' <summary>
    ''' Removes the stored language file if its folder and the file both exist. Failures are
    ''' swallowed, so PrepareSpeechData goes on either way.
    ''' </summary>
    Private Sub DeleteStoredFile()

        Try

            If Directory.Exists(Path.Combine(_appDataFolder.TrimEnd("\"c), ResourceStrings.StringLookup.GetText(23120))) Then

                Dim storedFilePath As String = Path.Combine(_appDataFolder.TrimEnd("\"c), ResourceStrings.StringLookup.GetText(23120)) & ResourceStrings.StringLookup.GetText(22536)

                If File.Exists(storedFilePath) Then

                    Dim storedFileInfo As FileInfo = New FileInfo(storedFilePath)
                    ' File.Delete refuses read-only files, so the attribute set by
                    ' MakeStoredFileReadOnly is cleared first.
                    storedFileInfo.Attributes = FileAttributes.Normal

                    File.Delete(storedFilePath)

                End If

            End If

        Catch ex As Exception


        End Try

    End Sub

    Private Sub MakeStoredFileReadOnly()
        Try

            Dim storedFilePath As String = Path.Combine(_appDataFolder.TrimEnd("\"c), ResourceStrings.StringLookup.GetText(23120)) & ResourceStrings.StringLookup.GetText(22536)


            If File.Exists(storedFilePath) Then

                Dim storedFileInfo As FileInfo = New FileInfo(storedFilePath)
                ' Assigning ReadOnly replaces all other attributes rather than adding to them.
                storedFileInfo.Attributes = FileAttributes.ReadOnly

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub MoveCaretToStart()

        txControlEditor.Selection.Start = 0

    End Sub



    ''' <summary>
    ''' Builds a fresh dropdown each time from the paths that exist. The menu is disabled and its
    ''' dropdown detached when none exist or while start is True.
    ''' </summary>
    Private Sub RebuildRecentFilesMenu()

        Try

            If Not start Then

                Dim audioFilesMenu As New ToolStripDropDownMenu


                audioFilesMenu.ShowImageMargin = True


                For index As Integer = 0 To _filePaths.Count - 1
                    If System.IO.File.Exists(_filePaths.Item(index).ToString()) Then
                        audioFilesMenu.Items.Add(_filePaths.Item(index))
                    End If
                Next

                ' The handler is attached to the new dropdown, so every rebuild brings its own
                ' subscription.
                AddHandler audioFilesMenu.ItemClicked, AddressOf OnAudioFileItemClicked

                If audioFilesMenu.Items.Count > 0 Then

                    mnuPlayAudio.Enabled = True
                    mnuPlayAudio.DropDown = audioFilesMenu


                Else

                    mnuPlayAudio.Enabled = False
                    mnuPlayAudio.DropDown = Nothing

                End If

            Else

                mnuPlayAudio.Enabled = False
                mnuPlayAudio.DropDown = Nothing


            End If


        Catch ex As Exception


        End Try


    End Sub


    ''' <summary>
    ''' Creates the licensor only once; later calls ignore displayMode. It is given the same 3.32
    ''' version number that BuildProductInfo reports.
    ''' </summary>
    Private Sub EnsureLicensor(ByVal displayMode As Boolean)

        If textSpeakerLicensor Is Nothing Then
            textSpeakerLicensor = New TSLicensor.Licensor(ResourceStrings.StringLookup.GetText(23224), CStr(3.32), displayMode)
        End If

    End Sub


    ''' <summary>
    ''' If the licensor reports CanClose, the flag is set and the process ends. Environment.Exit(0)
    ''' ends it at once instead of waiting for the message loop to finish. Otherwise the panel shown
    ''' depends on the registration state.
    ''' </summary>
    Private Sub CheckLicenseOnStartup()

        EnsureLicensor(False)

        Try


            If textSpeakerLicensor.CanClose Then

                _isExiting2 = True

                Application.Exit()
                Environment.Exit(0)

            Else
                SwitchPanelControl(textSpeakerLicensor.IsRegistered)

            End If

        Catch ex As Exception

            ShowErrorReporter(ex, Text)

        End Try

    End Sub

    Private Sub DockEditorPanel()

        Try

            'Adds ListView containing opened file items to the panel of the docking window

            _listPanel.Controls.Add(lvwOpenedFileList)
            lvwOpenedFileList.Dock = DockStyle.Fill  ' This ensures that if the panel is resized, so is the ListView.

            'Adds the panel to the DotNetMagic DockingManager

            _dockContent = dockManager.Contents.Add(_listPanel, App.Resources2.Strings2.Message147(), Nothing, 0)
            _dockContent.Docked = True

            ' Showing or hiding the docked list panel calls UpdateStatusBarVisibility.
            AddHandler _dockContent.Control.VisibleChanged, AddressOf UpdateStatusBarVisibility

            ' The user can close the docked panel but gets no hide button.
            _dockContent.CloseButton = True
            _dockContent.HideButton = False

            _statusWindow = dockManager.AddContentWithState(_dockContent, State.DockBottom)

            dockManager.OuterControl = statsbarMain ' With this the Statusbar won't be covered by the Docking Manager
            dockManager.OuterControl = buttonBar

            PanelBack.BringToFront()
            ' In Windows Forms, controls furthest back in the z-order dock first. Sending the
            ' status bar to the back makes it claim the outer edge before other docked controls.
            statsbarMain.SendToBack()

        Catch ex As Exception
        Finally

        End Try


    End Sub


    ''' <summary>
    ''' Fills the help menu's product details. User name, serial number and registration state come
    ''' from textSpeakerLicensor, so EnsureLicensor must have run first. Both icon sizes are made
    ''' from the same icon resource.
    ''' </summary>
    Private Function BuildProductInfo() As DSHelpMenu.ProductInfo

        Dim product As New DSHelpMenu.ProductInfo()


        product.ID = 32
        product.Version = 3.32
        product.ShortName = ResourceStrings.StringLookup.GetText(23294)
        product.LongName = ResourceStrings.StringLookup.GetText(23302)
        product.ShowDirectXLink = True
        product.ShowSystemInformationLink = True
        product.ShowTechnicalSupportLink = True
        product.SupportForumURL = ResourceStrings.StringLookup.GetText(23330)

        product.UserName = textSpeakerLicensor.UserName
        product.SerialNumber = textSpeakerLicensor.SerialNumber
        product.IsRegistered = textSpeakerLicensor.IsRegistered

        product.Icon = ImageResources.LoadIcon03().ToBitmap()
        product.Icon48 = DSHelpMenu.HelpMenuHelper.Get48x48ProductIconImage(ImageResources.LoadIcon03())

        product.AboutDlgSideBarImage = ImageResources.LoadBitmap67()

        Return product

    End Function


    ''' <summary>
    ''' Startup order matters: the licence check may end the process before anything else loads,
    ''' then the help menu and error reporter are set up, and the speech engine comes last. If the
    ''' engine or its paragraph tags fail, an error box is shown and the process exits.
    ''' </summary>
    Private Sub InitializeSpeech()

        Try

            CheckLicenseOnStartup()

            EnableHelpMenu()

            LoadErrorReporter()

            Try
                synth = New NChantTTS(Me)

                'This is so that it does not highlight a word on screen after the speech has finished

                synth.SetStringProperty(CHANT_STRING_PROP_XML_TAG_END_PARAGRAPH, ResourceStrings.StringLookup.GetText(23458))
                synth.SetStringProperty(CHANT_STRING_PROP_XML_TAG_BEGIN_PARAGRAPH, ResourceStrings.StringLookup.GetText(23494))

            Catch ex As Exception
                MessageBox.Show(ResourceStrings.StringLookup.GetText(23526), ResourceStrings.StringLookup.GetText(23302), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Environment.Exit(0)

            End Try

        Catch ex As Exception

        End Try

    End Sub

End Class
