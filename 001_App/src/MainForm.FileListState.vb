Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Variables "

    ''' <summary>
    ''' Set to False while AddOpenedFile selects and highlights a new item, then back to True. So it
    ''' is False only during that selection made in code.
    ''' </summary>
    Dim _confirmStopOnCheck As Boolean
    Public requiredSaveAsText As Boolean
    ''' <summary>
    ''' Raised just before each selection change that code makes in lvwOpenedFileList and lowered
    ''' right after it. This separates those changes from selections the user makes.
    ''' </summary>
    Private _isSelectingItem As Boolean
    ''' <summary>
    ''' AppendToList sets this to True each time it adds an entry, and nothing shown here sets it
    ''' back.
    ''' </summary>
    Private _hasSummaryEntries As Boolean

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Update The Mp3 Tags Based On Textspeaker
    ''' </summary>
    Private Sub WriteAudioTags(ByVal mp3 As String)
        ' Any exception while opening, tagging or saving the file is caught and ignored, so the
        ' caller gets no error.
        Try
            If Not File.Exists(mp3) Then
                Exit Sub
            End If

            Dim mp3TagFile As TagLib.File = TagLib.File.Create(mp3)
            ' The album tag holds a localized prefix followed by the file's creation time, turned
            ' into text in the current culture's default date format.
            Dim album As String = ResourceStrings.StringLookup.GetString(24352) & File.GetCreationTime(mp3)
            Dim performers As String()
            ' Performers gets exactly one entry: a localized prefix joined to the voice name from
            ' settings.
            performers = New String() {ResourceStrings.StringLookup.GetString(24374) & settings.voice}
            mp3TagFile.Tag.Performers = performers
            mp3TagFile.Tag.Album = album
            ' Year is the year when tagging runs, not the year of the creation time used in the
            ' album text.
            mp3TagFile.Tag.Year = CUInt(DateTime.Now.Year)
            mp3TagFile.Save()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' update edit menu (copy, cut, paste etc.)
    ''' </summary>
    Private Sub UpdateClipboardMenus()
        Try
            ' Edit items follow the editor's CanCopy, but they are forced off while start is True
            ' or pause is 1.
            If txControlEditor.CanCopy Then
                If start = True Or pause = 1 Then
                    SetEditItemsEnabled(False)
                Else
                    SetEditItemsEnabled(True)
                End If
            Else
                SetEditItemsEnabled(False)
            End If

            ' While start is True, both highlight-area items keep whatever enabled state they
            ' already had.
            If start = True Then
                Exit Sub
            End If

            ' Remove Highlight Area needs SSML markup and IsInHighlightedArea to agree. The
            ' context-menu item always mirrors the main-menu item.
            If HasSsmlMarkup() Then
                mnuRemoveHighlightArea.Enabled = IsInHighlightedArea()
                cmnuRemoveHighlightArea.Enabled = mnuRemoveHighlightArea.Enabled
            Else
                mnuRemoveHighlightArea.Enabled = False
                cmnuRemoveHighlightArea.Enabled = False
            End If

            mnuHighlightArea.Enabled = CanHighlightSelection()
            cmnuHighlightArea.Enabled = mnuHighlightArea.Enabled
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' enable/disable edit menus
    ''' </summary>
    Private Sub SetEditItemsEnabled(ByVal enabled As Boolean)
        ' Main-menu, context-menu and toolbar entries switch together, so they can never disagree.
        mnuCut.Enabled = enabled
        mnuCopy.Enabled = enabled
        cmnuCut.Enabled = enabled
        cmnuCopy.Enabled = enabled
        cmnuDelete.Enabled = enabled
        mnuDelete.Enabled = enabled
        mnuSpeakSelectedText.Enabled = enabled
        cmnuSpeakSelectedTxt.Enabled = enabled

        tstrpbSpeakHighlightedText.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Remove The Doc From List And Reorder Item Position
    ''' </summary>
    Private Sub CloseDocument()
        Try
            ' Nothing is closed while start is True or when the current document type is OCR.
            If start = True Then
                Exit Sub
            End If

            If enumDocType() = DocumentTypes.ocr Then
                Exit Sub
            End If

            requiredSaveAsText = False

            ' When the title shows resource string 22474, the editor is emptied instead of the
            ' selected item being removed.
            If lblTitle.Text = ResourceStrings.StringLookup.GetString(22474) Then
                txControlEditor.ResetContents()

                If (lvwOpenedFileList.Items.Count > 1) Then
                    Dim index As Integer = lvwOpenedFileList.Items.IndexOfKey(ResourceStrings.StringLookup.GetString(22474))

                    ' IndexOfKey gives -1 when the key is absent, and both -1 and 0 become 1. The
                    ' item just before the keyed one is then selected. For example, with the key
                    ' at position 2, item 1 is selected; at 0 or absent, item 0 is selected.
                    If ((index = -1)) Then
                        index = 1
                    ElseIf (((index = 0) And (lvwOpenedFileList.Items.Count > 1))) Then
                        index = 1
                    ElseIf (index = 0) Then
                        index = 1
                    End If

                    _isSelectingItem = True

                    ' Deselecting first makes the next assignment a real change, even if that item
                    ' was already selected.
                    lvwOpenedFileList.Items(index - 1).Selected = False
                    lvwOpenedFileList.Items(index - 1).Selected = True
                    lvwOpenedFileList.EnsureVisible((index - 1))

                    _isSelectingItem = False

                    ' This path leaves every item in the list; only the editor contents were
                    ' reset.
                    RefreshFileState()

                    Exit Sub
                ElseIf lvwOpenedFileList.Items.Count = 1 Then
                    Exit Sub
                End If
            End If

            ' Every other case removes the selected item. An emptied list then gets a fresh
            ' document through OnNewClick.
            RemoveSelectedFile()

            If lvwOpenedFileList.Items.Count <= 0 Then
                OnNewClick(Nothing, Nothing)
            End If

            lvwOpenedFileList.Refresh()

        Catch ex As Exception

        Finally
            ' Runs on every exit, including the early returns above.
            UpdateMenuState()
        End Try
    End Sub

    ''' <summary>
    ''' delete selected tab
    ''' </summary>
    Private Sub RemoveSelectedFile()
        Try
            ' Only a single selection is removed. With none or several, nothing is removed, but
            ' the refresh below still runs.
            If lvwOpenedFileList.SelectedItems.Count = 1 Then
                ' The index and count are read before removal, so the next selection is chosen
                ' from the old layout.
                Dim index As Integer = lvwOpenedFileList.SelectedItems(0).Index

                Dim DocStore As MainForm.DataStore
                DocStore = (CType(lvwOpenedFileList.SelectedItems(0).Tag, MainForm.DataStore))

                Dim sDoc As String = DocStore.SourceFile
                Dim iCount As Integer = lvwOpenedFileList.Items.Count

                lvwOpenedFileList.Items.RemoveAt(index)
                lvwOpenedFileList.Refresh()

                ' If the removed item was not the last one, the item that moved into its index is
                ' selected. For example, removing index 1 of 4 selects the former index 2.
                If index <> iCount - 1 Then
                    _isSelectingItem = True
                    lvwOpenedFileList.Items(index).Selected = True
                    lvwOpenedFileList.EnsureVisible(index)
                    _isSelectingItem = False

                ElseIf Not (index = 0 And iCount = 1) Then
                    _isSelectingItem = True
                    lvwOpenedFileList.Items(index - 1).Selected = True
                    lvwOpenedFileList.EnsureVisible((index - 1))
                    _isSelectingItem = False
                Else
                    ' Removing the only item empties the editor, resets the title and clears the
                    ' file status text.
                    txControlEditor.Text = String.Empty

                    lblTitle.Text = ResourceStrings.StringLookup.GetString(22474)
                    ToolStripStatusFileOpen.Text = ""
                End If
            End If

            ' Menu state and the file index are rebuilt after every call, whether or not anything
            ' was removed.
            RefreshFileState()
            RebuildFileIndex()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' update main menu file and controller
    ''' </summary>
    Private Sub RefreshFileState()
        Try
            ' With no items and a blank editor (whitespace counts as blank), both close items are
            ' off. With no items but some text, only Close is on. One item allows only Close, and
            ' two or more also allow Close All.
            If (lvwOpenedFileList.Items.Count <= 0 And String.IsNullOrEmpty(txControlEditor.Text.Trim()) = True) Then
                lvwOpenedFileList.Columns(0).ImageIndex = 1
                SetCloseMenuEnabled(False, False)

            ElseIf (lvwOpenedFileList.Items.Count <= 0) Then
                lvwOpenedFileList.Columns(0).ImageIndex = 1
                SetCloseMenuEnabled(True, False)
            ElseIf (lvwOpenedFileList.Items.Count = 1) Then
                SetCloseMenuEnabled(True, False)
            Else

                SetCloseMenuEnabled(True, True)
            End If
            updateFormatRadioState()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' enable file control
    ''' </summary>
    Private Sub SetCloseMenuEnabled(ByVal enabled As Boolean, ByVal enableAll As Boolean)
        Try
            ' The first argument drives Close on both the menu and the toolbar, while the second
            ' drives Close All alone.
            mnuClose.Enabled = enabled
            tstrpbClose.Enabled = enabled
            mnuCloseAll.Enabled = enableAll
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' show a status text in the status bar
    ''' </summary>
    Private Sub ShowStatusText(ByVal status As String)
        ' While start is True, a status that begins with message 176 (current culture, ignoring
        ' case) or exactly equals message 178 is dropped. The previous status text stays in place.
        If (start = True AndAlso (status.StartsWith(App.Resources2.Strings2.Message176(), StringComparison.CurrentCultureIgnoreCase) Or status.Equals(App.Resources2.Strings2.Message178()))) Then
            Return
        End If
        ToolStripStatusProcess.Text = status
    End Sub

    ''' <summary>
    ''' clear the editor's undo buffer
    ''' </summary>
    Private Sub ClearEditorUndo()
        txControlEditor.ClearUndo()
    End Sub

    ''' <summary>
    ''' reset the untitled document when the product is not registered
    ''' </summary>
    Private Sub ResetUnregisteredDocument()
        ' Applies only when the product is unregistered and the title matches resource string
        ' 22536 without its first character, ignoring case.
        If Not textSpeakerLicensor.IsRegistered() AndAlso lblTitle.Text.Equals(ResourceStrings.StringLookup.GetString(22536).Substring(1), StringComparison.CurrentCultureIgnoreCase) Then

            ' The caret moves to the start before the undo history is cleared.
            MoveCaretToStart()
            txControlEditor.ClearUndo()
        End If
    End Sub

    ''' <summary>
    ''' Add A List View Item Into File List
    ''' </summary>
    Private Sub AddOpenedFile(ByVal DocInformation As ListViewItem, ByVal displayTitle As String)
        Try
            ' The new item is always appended at the end of the list.
            lvwOpenedFileList.Items.Add(DocInformation)

            ' While start is True, the title, selection and highlight are left as they are, so
            ' only the list grows.
            If Not start Then
                lblTitle.Text = displayTitle
            End If
            lvwOpenedFileList.Focus()

            _confirmStopOnCheck = False

            If Not start Then
                DocInformation.Selected = True
                DocInformation.EnsureVisible()
                HighlightOpenedFile("")
            End If

            _confirmStopOnCheck = True

            ' The close menus follow the new count: one item enables Close, and more items also
            ' enable Close All.
            If lvwOpenedFileList.Items.Count = 1 Then
                SetCloseMenuEnabled(True, False)
            ElseIf lvwOpenedFileList.Items.Count > 1 Then
                SetCloseMenuEnabled(True, True)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Check Untitle Text1 Is Avaiable Or Not
    ''' </summary>
    Private Function HasOpenedFile() As Boolean
        Try
            ' Off the UI thread, the check runs again on the UI thread through Invoke. This call
            ' then returns Nothing, which as a Boolean is False.
            If (Me.InvokeRequired) Then
                Me.Invoke(New ConditionCheck(AddressOf HasOpenedFile))
                Return Nothing
            End If

            ' True when any item has resource string 22474 as its key. ListView key lookups ignore
            ' case.
            If (lvwOpenedFileList.Items.ContainsKey(ResourceStrings.StringLookup.GetString(22474))) Then
                Return True
            End If

            Return False
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Add an entry to the given list
    ''' </summary>
    Private Sub AppendToList(ByVal targetList As List(Of String), ByVal entry As String)
        ' A Nothing list is ignored. Otherwise the entry is added even if it is already present,
        ' and _hasSummaryEntries is set.
        If Not IsNothing(targetList) Then
            targetList.Add(entry)
            _hasSummaryEntries = True
        End If
    End Sub

#End Region

End Class
