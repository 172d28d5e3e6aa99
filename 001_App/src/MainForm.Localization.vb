#Region "Using directives"
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Globalization
Imports App.Resources
Imports App.Resources2

#End Region 'Using directives

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Maps the position in _filePaths where a multi-file document starts to that document's file
    ''' count minus one. For example, documents with 3 and then 2 files give the entries 0→2 and
    ''' 3→1.
    ''' </summary>
    Private _fileIndexMap As Hashtable
    ''' <summary>
    ''' Created on first use and cleared on every ParsePronunciationOrders call, so it only holds
    ''' the orders from the last tag text parsed.
    ''' </summary>
    Private _pronunciationOrders As ArrayList
    ''' <summary>
    ''' CloseSplashScreen sets this back to Nothing after disposing it, so a second call does not
    ''' close it again.
    ''' </summary>
    Private _splashScreen As TextSpeakerSplashScreen
    Private _sortColumn As ColumnHeader
    Private _sortDirection As SortOrder
    ''' <summary>
    ''' Column description sent to the list view when ClearListViewSort removes the sort icon.
    ''' </summary>
    Private _sortColumnInfo As Win32Items.LVCOLUMN
    Public TSBugReporter As ErrorReporter.BugReporter

    ''' <summary>
    ''' Method : UpdateRegistrationUi
    ''' </summary>
    ''' Comments : Check the license status and update the title,
    ''' 			   the upgrade/activate items and the serial number menu item.
    ''' Created	:				  <Comment Date="8/21/2007" />
    ''' Modified	:				  <Comment Date="1/3/2008" />
    Private Sub UpdateRegistrationUi()
        ' The title, both tool strip buttons and the serial number item follow the same
        ' registration check; IsRegistered is called again for each decision rather than being
        ' stored.
        If textSpeakerLicensor.IsRegistered() Then
            Text = TSLang.MainFormTitle
        Else
            Text = Strings2.Message188()
        End If

        'Logic for upgrade option
        tstrpbUpgrade.Visible = Not textSpeakerLicensor.IsRegistered()
        ' The upgrade and activate buttons are shown only while the product is unregistered.
        tstrpbActivate.Visible = Not textSpeakerLicensor.IsRegistered()
        'Logic for Activation option.
        If Not (textSpeakerLicensor.IsRegistered()) Then
            ' Tag 0 marks the unregistered state and Tag 1 the registered state, so code that
            ' reads Tag can tell which caption is shown without comparing text.
            mnuEnterSerialNumber.Tag = 0
            mnuEnterSerialNumber.Text = Strings2.Message126()
        Else
            mnuEnterSerialNumber.Tag = 1
            mnuEnterSerialNumber.Text = Strings2.Message119()

        End If

    End Sub 'UpdateRegistrationUi

#Region "Quick start form"

    ''' <summary>
    ''' Method : ShowQuickStartWhenVisible
    ''' </summary>
    ''' <param name="isCallFromMenu">isCallFromMenu</param>
    ''' Comments : Shows the quick start screen only while the main form is visible.
    Private Sub ShowQuickStartWhenVisible(Optional ByVal isCallFromMenu As Boolean = False)
        ' While the form is hidden nothing is shown, and a request made from the menu is dropped
        ' as well.
        If Me.Visible Then
            ShowQuickStart(isCallFromMenu)
        End If
    End Sub 'ShowQuickStartWhenVisible

    ''' <summary>
    ''' Method : ShowQuickStart
    ''' </summary>
    ''' <param name="isCallFromMenu">isCallFromMenu</param>
    ''' Comments : Shows help screen if help menu item is clicked or at the time of initial startup
    ''' 		   based on settings.quickstart value.
    ''' Created	:				  <Comment Date="5/9/2006" />
    ''' Modified	:				  <Comment Date="11/14/2007" />
    ''' Modified	:				  <Comment Date="3/15/2011" />
    Private Sub ShowQuickStart(Optional ByVal isCallFromMenu As Boolean = False)
        ' The screen appears when the quickStart setting is on or when the user asked for it from
        ' the menu; otherwise the method does nothing.
        If (settings.quickStart OrElse isCallFromMenu) Then
            Dim quickStartList As New List(Of DSHelpMenu.QuickStartButtonInfo)
            Dim quickInfo As DSHelpMenu.QuickStartButtonInfo = Nothing

            ' The IDs 0 to 5 given here come back as ButtonClicked and must match the Case values
            ' below.
            quickInfo.ID = 0
            quickInfo.Text = Strings2.Message233()
            quickInfo.Image = ImageResources.LoadBitmap40()
            quickStartList.Add(quickInfo)

            quickInfo.ID = 1
            quickInfo.Text = Strings2.Message244()
            quickInfo.Image = ImageResources.LoadBitmap11()
            quickStartList.Add(quickInfo)

            quickInfo.ID = 2
            quickInfo.Text = Strings2.Message235()
            quickInfo.Image = ImageResources.LoadBitmap61()
            quickStartList.Add(quickInfo)

            quickInfo.ID = 3
            quickInfo.Text = Strings2.Message238()
            quickInfo.Image = ImageResources.LoadBitmap01()
            quickStartList.Add(quickInfo)

            quickInfo.ID = 4
            quickInfo.Text = Strings2.Message242()
            quickInfo.Image = ImageResources.LoadBitmap78()
            quickStartList.Add(quickInfo)

            quickInfo.ID = 5
            quickInfo.Text = Strings2.Message229()
            quickInfo.Image = ImageResources.LoadBitmap31()
            quickStartList.Add(quickInfo)

            ' The current quickStart value is passed in and ShowAtStartup comes back, which is how
            ' the user's startup choice reaches the settings below.
            Dim quickResult As DSHelpMenu.QuickStartDialogResult = DSHelpMenu.HelpMenuHelper.ShowQuickStartForm(quickStartList, settings.quickStart, False)
            ' Focus returns to the main form before the chosen action runs.
            Me.Focus()
            ' Any ButtonClicked value outside 0 to 5 matches no case, so only the startup setting
            ' is updated.
            Select Case quickResult.ButtonClicked
                Case 0 'Open
                    HandleQuickStart(MainForm.QuickStart.Open)
                    Exit Select
                Case 1 'Voice
                    HandleQuickStart(MainForm.QuickStart.Voice)
                    Exit Select
                Case 2 'Pronunciation
                    HandleQuickStart(MainForm.QuickStart.Pronunciation)
                    Exit Select
                Case 3 'Setting
                    HandleQuickStart(MainForm.QuickStart.Setting)
                    Exit Select
                Case 4 'tutorial
                    HandleQuickStart(MainForm.QuickStart.Tutorial)
                    Exit Select
                Case 5 'Guide
                    HandleQuickStart(MainForm.QuickStart.Guid)
                    Exit Select
            End Select
            ' The setting is written only when the user's choice differs from the stored value.
            If quickResult.ShowAtStartup <> settings.quickStart Then
                settings.quickStart = quickResult.ShowAtStartup
            End If
        End If
    End Sub 'ShowQuickStart



#End Region 'Quick start form

#Region "Close Document"

    ''' <summary>
    ''' Method : HandleStartStop
    ''' </summary>
    ''' Comments : If no conversion is running, stops and refreshes the items.
    '''                Otherwise asks the user whether the running conversion has to be stopped.
    ''' Created	:				  <Comment Date="5/16/2005" />
    ''' Modified	:				  <Comment Date="1/3/2008" />
    Private Sub HandleStartStop()
        ' Requests that arrive before the form finishes loading are ignored.
        If Not _isLoaded Then
            Return
        End If
        ' When called from another thread, the method re-invokes itself on the UI thread, where
        ' InvokeRequired is False and the logic below runs.
        If InvokeRequired Then
            Invoke(New EditorRefresher(AddressOf HandleStartStop))
            Return
        End If
        ' With no conversion running, speech is stopped and the enabled state of the items is
        ' refreshed straight away.
        If Not start Then
            StopSpeech()
            EnableDisableItems()
        Else
            ' The minimized window is restored first so the question is shown over a visible main
            ' form.
            RestoreMinimizedWindow()
            ' Answering No leaves the conversion running and callDialogAfterStop unchanged.
            If (ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No) Then
                Return
            End If
            ' Set before StopConversion so the pending close action is already recorded when the
            ' stop is processed.
            callDialogAfterStop = "CloseDoc"
            StopConversion(False)
        End If 'start
    End Sub
#End Region 'Close Document

#Region "Generating String for PronuciationEditor"
    ''' <summary>
    ''' Method		 : RebuildFileIndex
    ''' </summary>
    ''' Comments    : Fill the file list with the converted files of the opened documents
    ''' Created	 :				  <Comment Date="1/3/2008" />
    ''' Modified	 :			 <Comment Date="3/15/2011" />
    Private Sub RebuildFileIndex()
        ' Both collections are emptied first, so every call rebuilds the index from scratch.
        _filePaths.Clear()
        _fileIndexMap.Clear()
        Dim listIterator As Integer
        ' An exception ends the rebuild and leaves whatever was added before it in both
        ' collections.
        Try
            ' Walks the rows in their displayed order, so the current list sorting decides the
            ' order in _filePaths.
            For listIterator = 0 To lvwOpenedFileList.Items.Count - 1
                Dim fileStore As DataStore = CType(lvwOpenedFileList.Items(listIterator).Tag, DataStore)
                ' Only documents with a non-blank ConvertedFile contribute anything.
                If Not IsNothing(fileStore.ConvertedFile) AndAlso fileStore.ConvertedFile.Trim() <> "" Then
                    ' For documents A with 3 files, B with one existing file and C with 2 files,
                    ' _filePaths ends with 6 paths and _fileIndexMap holds 0→2 and 4→1; B gets no
                    ' map entry.
                    If fileStore.FileList IsNot Nothing AndAlso fileStore.FileList.Count > 0 Then
                        ' The map entry is added before AddRange, so its key is the index the
                        ' document's first file will take.
                        _fileIndexMap.Add(_filePaths.Count, fileStore.FileList.Count - 1)
                        _filePaths.AddRange(fileStore.FileList)
                    Else
                        ' A single converted file is added only if it exists on disk; paths taken
                        ' from FileList are not checked.
                        If (File.Exists(fileStore.ConvertedFile)) Then
                            _filePaths.Add(fileStore.ConvertedFile)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region 'Generating String for PronuciationEditor

#Region "Run an Application"

    ''' <summary>
    ''' Method: OpenFileExternally
    ''' </summary>
    ''' <param name="pathName">File path</param>
    ''' <param name="recentFiles">recent Files list</param>
    ''' Comments		:				<Comment Date="1/3/2008" />
    ''' <remarks></remarks>
    Private Sub OpenFileExternally(ByVal pathName As String, Optional ByVal recentFiles As List(Of String) = Nothing)
        ' Any exception, including one from starting the process, is caught and ignored.
        Try
            Dim i As Integer
            ' Only pathName is checked for existence; when recentFiles is given, those paths are
            ' passed on without being checked.
            If File.Exists(pathName) Then
                'Run application
                Dim applicationStartInfo As New ProcessStartInfo()
                ' The companion executable is given by file name only, with no folder.
                applicationStartInfo.UseShellExecute = True
                applicationStartInfo.FileName = "DocSpeaker.exe"
                Dim arguments As String = String.Empty

                ' Each path is wrapped in quotes and preceded by a space, so a path with spaces
                ' stays one argument; a.wav and b c.wav give the arguments ` "a.wav" "b c.wav"`.
                If recentFiles IsNot Nothing AndAlso recentFiles.Count <> 0 Then
                    'Take covertedFiles from multiple documentStore and write to file
                    For i = 0 To recentFiles.Count - 1
                        arguments &= " """ & recentFiles(i) & """"
                    Next
                    applicationStartInfo.Arguments = arguments
                Else
                    ' Without recent files, only pathName is passed, quoted the same way.
                    applicationStartInfo.Arguments = " """ & pathName & """"
                End If
                System.Diagnostics.Process.Start(applicationStartInfo)
                Return
            End If
            ' Reached only when pathName does not exist.
            ShowMessageBox(Strings2.Message131() & " " & Strings2.Message128(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Catch exception As Exception
            ShowErrorReporter(exception, Me.Name)
        End Try
    End Sub 'OpenFileExternally

#End Region 'Run an Application

#Region "Pronunciation Editor modification"

    ''' <summary>
    ''' Method		: ParsePronunciationOrders
    ''' </summary>
    ''' Comments    : Filter tag by making it as pronunciation tag pair
    ''' <param name="tagText"></param>
    ''' Created	: <Comment Date="21/5/2007" />
    ''' Modified	: <Comment Date="18/07/2008" />
    ''' Modified	: <Comment Date="15/03/2011" />
    Private Sub ParsePronunciationOrders(ByVal tagText As String)
        ' Declared outside the Try so that the Catch block can log the last positions reached.
        Dim startindex As Integer
        Dim endposition As Integer
        Try
            If (_pronunciationOrders Is Nothing) Then
                _pronunciationOrders = New ArrayList()
            End If
            If Not (_pronunciationOrders.Count <= 0) Then
                _pronunciationOrders.Clear()
            End If
            Dim textCopy As String = tagText

            Dim order As PronunciationOrder
            'Decode and arrange tag as ordered pair.
            While (textCopy.Contains("<tsPronunciationTag"))
                startindex = textCopy.IndexOf("<tsPronunciationTag", StringComparison.CurrentCulture)
                If (textCopy.Contains("</tsPronunciationTag>")) Then
                    ' The closing tag is searched from the start of textCopy, so it must follow
                    ' the opening tag. A negative length makes Substring throw, and that exception
                    ' is logged and rethrown below.
                    endposition = textCopy.IndexOf("</tsPronunciationTag>", StringComparison.CurrentCulture)

                    'This array have the value of startindex position , actual length and tsPronunciationTag No
                    Dim pronunciationInfo(2) As Integer
                    ' The substring length endposition - startindex + 2 reaches two characters
                    ' past endposition, so with startindex 5 and endposition 40 it covers indexes
                    ' 5 to 41, ending with "</". The returned array replaces the one declared
                    ' above.
                    pronunciationInfo = ParsePositionPair(textCopy.Substring(startindex, endposition - startindex + 2))
                    ' pronunciationInfo(0) selects the list entry, and an out-of-range value
                    ' throws into the Catch. A new PronunciationColumn is built from that entry.
                    Dim pronunciationEntry As New PronunciationColumn(CType(pronunciationEditorList(pronunciationInfo(0)), PronunciationColumn))
                    ' CountOrdersForWord runs before the Add, while the new order is not yet in
                    ' _pronunciationOrders.
                    order = New PronunciationOrder(pronunciationEntry.word, pronunciationEntry.pronunciation, pronunciationInfo(1), CountOrdersForWord(pronunciationEntry.word))
                    _pronunciationOrders.Add(order)
                    ' Cutting at endposition + 2 drops everything up to and including "</", so the
                    ' remaining text starts with the rest of the closing tag.
                    textCopy = textCopy.Substring(endposition + 2)
                Else
                    Exit While
                End If
            End While
        Catch exception As Exception
            ' Logs the input, both positions and every word/pronunciation pair, then rethrows the
            ' original exception with Throw, which keeps its stack trace.
            WriteLog("Inside Tag = " & tagText)
            WriteLog("Start Position = " & startindex)
            WriteLog("End postion = " & endposition)
            Dim iListcount As Integer
            For iListcount = 0 To pronunciationEditorList.Count - 1
                Dim ped As PronunciationColumn = CType(pronunciationEditorList(iListcount), PronunciationColumn)
                WriteLog("word = " & ped.word & ",pronunciation = " & ped.pronunciation)
            Next
            Throw
        End Try
    End Sub 'ParsePronunciationOrders

#End Region 'Pronunciation Editor modification

    ''' <summary>
    ''' Method : ClearListViewSort
    ''' </summary>
    ''' Comments : Removes the sort icon of the sorted column and turns the list view sorting off.
    ''' Created    :              <Comment Date="1/3/2008" />
    ''' Modified   :              <Comment Date="10/3/2012" />
    Private Sub ClearListViewSort()
        Try
            ' Acts only when a sort column is recorded and it is not column 0; a sort on the first
            ' column is left in place.
            If Not IsNothing(_sortColumn) AndAlso _sortColumn.Index <> 0 Then
                _sortDirection = SortOrder.None
                ' RemoveSortIcon gives the column description without the icon; it is stored and
                ' then sent to the list view.
                _sortColumnInfo = RemoveSortIcon(_sortColumn.Index)
                'Send messages to the LV to change the icon (LVM_SETCOLUMN)
                Win32Items.SendMessage(lvwOpenedFileList.Handle.ToInt32(), 4122, _sortColumn.Index, _sortColumnInfo)
                ' With Sorting set to None and no sorter, the list stops reordering and keeps its
                ' current item order.
                lvwOpenedFileList.Sorting = SortOrder.None
                lvwOpenedFileList.ListViewItemSorter = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub 'ClearListViewSort

    ''' <summary>
    ''' Method : CloseSplashScreen
    ''' </summary>
    ''' Comments : Closes the splash screen and makes the main form fully visible.
    ''' Modified	:				  <Comment Date="10/3/2012" />
    Private Sub CloseSplashScreen()
        Try
            ' Because the field is set to Nothing after Dispose, a later call skips straight to
            ' setting the opacity.
            If Not IsNothing(_splashScreen) Then
                _splashScreen.Close()
                _splashScreen.Dispose()
                _splashScreen = Nothing
                Me.Refresh()
            End If
            ' Opacity is set to 1 both here and in the Catch, so the form ends fully opaque even
            ' if closing the splash screen fails. Here only when it is not 1 yet: under Mono each
            ' setting restyles the window, which raises Resize again while it is minimized.
            If Me.Opacity <> 1 Then Me.Opacity = 1
        Catch exception As Exception
            Me.Opacity = 1
        End Try
    End Sub 'CloseSplashScreen

    Private Sub ClearEditor()
        Try
            ' Nothing is cleared before loading has finished, and errors from Clear are ignored.
            If Not _isLoaded Then Return
            txControlEditor.Clear()
        Catch exception As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Method		: ApplyLanguage
    ''' </summary>
    ''' <param name="data"></param>
    ''' Comments  : This function updates control text for the selected language.
    ''' Created :			<Comment Date="18/07/2012" />
    Private Sub ApplyLanguage(ByVal data As Object)
        ' ApplyLanguageAsync calls this on a worker thread; it re-invokes itself on the UI thread
        ' with the same locale and returns.
        If Me.InvokeRequired Then
            Invoke(New LanguageChangedHandler(AddressOf ApplyLanguage), data)
            Return
        End If
        ' ResumeLayout sits in the Finally block, so layout resumes even when an update below
        ' throws.
        Me.SuspendLayout()
        Dim locale As String = DirectCast(data, String)
        Try
            Dim culture As New CultureInfo(locale)
            ' Stored once the name is known to be a culture: the file loader builds its thread's
            ' culture from languageSelected.
            languageSelected = locale
            ' The resource manager reads MainForm's own localized resources, which all
            ' ApplyResources calls below use.
            Dim resources As New System.ComponentModel.ComponentResourceManager(Me.[GetType]())

            ' Both cultures are set on the UI thread before any resource lookups, so code on this
            ' thread that reads the current culture sees the new language.
            Thread.CurrentThread.CurrentUICulture = culture
            Thread.CurrentThread.CurrentCulture = culture

            DSHelpMenu.HelpMenuHelper.UpdateLocale()
            DSHelpMenu.HelpMenuHelper.UpdateRegistrationStatus(New DSHelpMenu.LicenserInfo() With { _
             .IsLicenseActivated = textSpeakerLicensor.IsRegistered(), _
             .UserName = textSpeakerLicensor.UserName() _
            })

            'Add the columns to show its name on language change
            lvwOpenedFileList.Columns(1).Text = Strings2.Message129()
            ' Column 0 is not renamed. ApplyResourcesRecursive later applies resource values to
            ' these same four columns, after these assignments.
            lvwOpenedFileList.Columns(2).Text = Strings2.Message189()
            lvwOpenedFileList.Columns(3).Text = Strings2.Message170()
            lvwOpenedFileList.Columns(4).Text = Strings2.Message108()

            TSBugReporter.UpdateLocale(languageSelected)

            ' Menus using resources from MainForm resources
            For Each ctrl As Control In Me.Controls
                ' Each top-level control is walked recursively through ApplyResourcesRecursive.
                ApplyResourcesRecursive(ctrl, resources, culture)
            Next

            ' Context menu strips are not in Me.Controls, so their items are localized separately.
            For Each menuItem As ToolStripItem In cmnuEditor.Items
                ApplyMenuResources(menuItem, resources, culture)
            Next
            For Each menuItem As ToolStripItem In cmnuListView.Items
                ApplyMenuResources(menuItem, resources, culture)
            Next

            ' On the main tool strip, only the item named tstrpbMainToolBar is updated.
            For Each item As ToolStripItem In tstrpMain.Items
                If (item.Name.Equals("tstrpbMainToolBar")) Then
                    ApplySplitButtonResources(item, resources, culture)
                End If
            Next

            ' This property is Not in resources
            _dockContent.FullTitle = Strings2.Message147()

        Catch exception As Exception
        Finally
            ' Runs whether or not the updates above failed, so the title and registration items
            ' always follow the new language.
            UpdateRegistrationUi()
            Try
                ' Only for an unregistered copy with a selected document whose source is the base
                ' text backup, when no save-as is required. "bak" is appended without a dot, so a
                ' folder ending in Data\ gives Data\tsbaseText.txtbak.
                If (Not (textSpeakerLicensor.IsRegistered())) AndAlso lvwOpenedFileList.SelectedItems.Count > 0 Then
                    Dim basedoc As DataStore = CType(lvwOpenedFileList.SelectedItems(0).Tag, DataStore)
                    If basedoc.SourceFile.Equals(Path.Combine(_appDataFolder.TrimEnd("\"c), "tsbaseText.txt") & "bak") AndAlso Not requiredSaveAsText Then
                        Try
                            DeleteStoredFile()
                            ' The copy source is docPath followed directly by
                            ' GetLanguageFolderName(), with no separator added.
                            CopyFileStream(docPath & GetLanguageFolderName(), Path.Combine(_appDataFolder.TrimEnd("\"c), "tsbaseText.txt") & "bak")
                            MakeStoredFileReadOnly()
                        Catch
                        End Try
                        ' Outside the inner Try, so the read-only attribute is applied even when
                        ' deleting or copying failed.
                        AddFileAttribute(Path.Combine(_appDataFolder.TrimEnd("\"c), "tsbaseText.txt") & "bak", FileAttributes.ReadOnly)
                    End If
                End If
            Catch
            End Try
            ' Update Menu strip, tool strip on language change
            Me.ResumeLayout()
            ' Repaints once layout has resumed, so the new texts show at once.
            Me.Refresh()
        End Try
    End Sub
    ''' <summary>
    ''' Starts ApplyLanguage on a new thread, which at once invokes back onto the UI thread; the
    ''' caller is not blocked while the texts change.
    ''' </summary>
    Private Sub ApplyLanguageAsync(ByVal locale As String)
        Dim languageThread As New Thread(New ParameterizedThreadStart(AddressOf ApplyLanguage))
        languageThread.Start(locale)
    End Sub


    ''' <summary>
    ''' Method: ApplyResourcesRecursive
    ''' </summary>
    ''' <param name="ctl">control</param>
    ''' <param name="resources">ComponentResource Manager</param>
    ''' <param name="ci">culture information</param>
    ''' Comments		:				<Comment Date="3/15/2011" />
    Private Sub ApplyResourcesRecursive(ByVal ctl As Control, ByVal resources As ComponentResourceManager, ByVal ci As CultureInfo)
        ' Text editors and the dsOptions panel are skipped entirely, children included.
        If TypeOf ctl Is TXTextControl.TextControl Then
            ' don't touch editors!
            Return
        End If

        If TypeOf ctl Is Panel And ctl.Name = "dsOptions" Then
            Return
        End If

        ' Strips, list views and the panelListThumbnail panel get no ApplyResources on themselves;
        ' strips are handled item by item below.
        If TypeOf ctl IsNot ToolStrip AndAlso TypeOf ctl IsNot MenuStrip AndAlso TypeOf ctl IsNot StatusStrip AndAlso TypeOf ctl IsNot StatusStrip Then
            ' panelListThumbnail still falls through to the final Else, so its child controls are
            ' localized.
            If (TypeOf ctl IsNot Panel) OrElse Not ctl.Name.Equals("panelListThumbnail") Then
                If TypeOf ctl IsNot ListView Then
                    resources.ApplyResources(ctl, ctl.Name, ci)
                End If
            End If
        End If

        ' Menu strip items are localized through ApplyMenuResources, one item at a time.
        If TypeOf ctl Is MenuStrip Then
            Dim m As MenuStrip = CType(ctl, MenuStrip)
            For Each menuItem As ToolStripMenuItem In m.Items
                ApplyMenuResources(menuItem, resources, ci)
            Next
        ElseIf TypeOf ctl Is ListView Then
            Dim lv As ListView = CType(ctl, ListView)
            ' The column resource keys differ from the column names, so fixed keys are used, and
            ' column 0 is not touched.
            If lv.Name = "lvwOpenedFileList" Then
                ' Columns are not controls
                resources.ApplyResources(lvwOpenedFileList.Columns(1), "ColumnHeader2", ci)
                resources.ApplyResources(lvwOpenedFileList.Columns(2), "ColumnHeader3", ci)
                resources.ApplyResources(lvwOpenedFileList.Columns(3), "columnHeader8", ci)
                resources.ApplyResources(lvwOpenedFileList.Columns(4), "ColumnType", ci)
            End If
        ElseIf TypeOf ctl Is StatusStrip Then
            ' Re-selects the current document's row. The "INFO:" key is used only when
            ' _currentFilePath is empty and not found; if that key is missing too, nothing is
            ' selected.
            If ctl.Name.Equals("statusStripBinary") Then
                Dim nIndex As Integer = lvwOpenedFileList.Items.IndexOfKey(_currentFilePath)
                If nIndex = -1 AndAlso String.IsNullOrEmpty(_currentFilePath) Then
                    nIndex = lvwOpenedFileList.Items.IndexOfKey("INFO:")
                End If
                If nIndex <> -1 Then
                    SelectListViewRow(nIndex)
                End If
            ElseIf ctl.Name.Equals("sttTransfer") Then
                ' The transfer status text is reset and the page status refreshed, instead of
                ' reading them from resources.
                ShowStatusText(Strings2.Message178())
                UpdatePageStatus(Nothing, Nothing)
            End If
        ElseIf TypeOf ctl Is TXTextControl.TextControl Then
            ' Ignore
        ElseIf TypeOf ctl Is Panel And ctl.Name = "dsOptions" Then
            ' Ignore
        ElseIf TypeOf ctl Is ToolStrip Then
            ' Each item is localized by its own name; drop-down children of these items are not
            ' visited.
            Dim ts As ToolStrip = CType(ctl, ToolStrip)
            For i As Integer = 0 To ts.Items.Count - 1
                resources.ApplyResources(ts.Items(i), ts.Items(i).Name, ci)
            Next
        ElseIf TypeOf ctl Is Label And ctl.Name = "lblTitle" Then
            ' The title is rebuilt from the current file path rather than read from resources.
            lblTitle.Text = GetFormattedTitle(_currentFilePath)
        Else
            ' Only controls that reach this branch have their children visited; the strips, the
            ' list view and lblTitle do not.
            For Each child As Control In ctl.Controls
                ApplyResourcesRecursive(child, resources, ci)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Method: UpdateLocaleHeader
    ''' </summary>
    ''' <param name="columnHdr">column Header</param>
    ''' <param name="resources">ComponentResource Manager</param>
    ''' <param name="ci">culture information</param>
    ''' Comments		:				<Comment Date="3/15/2011" />
    Private Sub UpdateLocaleHeader(ByVal columnHdr As ColumnHeader, ByVal resources As ComponentResourceManager, ByVal ci As CultureInfo)
        ' Uses the column's own Name as the resource key, unlike the fixed keys used for
        ' lvwOpenedFileList.
        resources.ApplyResources(columnHdr, columnHdr.Name, ci)
    End Sub 'UpdateLocaleHeader

End Class 'MainForm
