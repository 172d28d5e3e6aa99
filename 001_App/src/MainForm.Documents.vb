Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Chant.Shared
Imports TXTextControl
Imports App.Resources2

Partial Public Class MainForm
    Inherits Form

#Region " Documents: fields "

    ''' <summary>
    ''' The Save As dialog. It may name a file that does not exist yet, so it does not require one.
    ''' </summary>
    Private OpenFileDialog1 As New OpenFileDialog With {.CheckFileExists = False}
    ''' <summary>
    ''' Name of the stored copy that OpenSelectedFile recreates in the app-data folder (changelog.pdf)
    ''' each time it is opened.
    ''' </summary>
    Private StoredFileName As String = "changelog" & ".pdf"
    ''' <summary>
    ''' Source of the untitled entry: it has no file, so selecting it empties the editor quietly
    ''' instead of reporting a missing file.
    ''' </summary>
    Private _untitledSourceName As String = ResourceStrings.StringLookup.GetText(22474)

#End Region

#Region " Documents: open, load and save "

    ''' <summary>
    ''' File > Save and the toolbar Save: when idle, the document shown is written in place by
    ''' SaveCurrentFile (which falls back to Save As); while a run is busy HandleStartStop, joined
    ''' to the same clicks, asks to stop it instead.
    ''' </summary>
    Private Sub OnSaveDocumentClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSave.Click, tstrpbSave.Click
        If _isLoaded AndAlso Not start Then SaveCurrentFile()
    End Sub

    ''' <summary>
    ''' Opens the given files, or the files picked in ofdFiles when no list is given, through
    ''' AddFilesInBackground with the add dialog, as StartFileLoad does for one file. While a run
    ''' is busy the user is asked to stop it; the open is then replayed by OpenDialogAfterStop.
    ''' </summary>
    Private Sub OpenFile(Optional ByVal list As List(Of String) = Nothing)
        If start Or pause = 1 Then
            _openingDroppedFiles = False
            RestoreMinimizedWindow()
            If ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                callDialogAfterStop = ResourceStrings.StringLookup.GetString(26062)
                StopConversion(False)
            End If
            Return
        End If
        If list Is Nothing Then
            ofdFiles.Multiselect = True
            ofdFiles.FileName = ""
            If ofdFiles.ShowDialog(Me) <> DialogResult.OK Then Return
            list = New List(Of String)(ofdFiles.FileNames)
        End If
        _addedFilePaths = list
        _addDialogWindow = New FileAddDialog()
        _addDialogWindow.stopAdd = False
        _fileAddWorker = New Thread(AddressOf AddFilesInBackground)
        _fileAddWorker.Start()
        _addDialogWindow.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' True when the path names an existing file that StartFileLoad can hand to the add worker.
    ''' </summary>
    Private Function IsValidFile(ByVal filePath As String) As Boolean
        Return Not String.IsNullOrEmpty(filePath) AndAlso File.Exists(filePath)
    End Function

    ''' <summary>
    ''' True when the file is still on disk when the add worker reaches it.
    ''' </summary>
    Private Function CheckIfFileExists(ByVal filePath As String) As Boolean
        Return File.Exists(filePath)
    End Function

    ''' <summary>
    ''' A file may be added only when it can be opened for reading.
    ''' </summary>
    Private Function CanOpenForReading(ByVal filename As String) As Boolean
        Try
            Using stream As FileStream = File.OpenRead(filename)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the content fits the type the extension names: a PDF must start with its
    ''' header, otherwise it is recorded as a failed PDF. A file that cannot be read is recorded as
    ''' access denied. False skips the file.
    ''' </summary>
    Private Function CheckFileContent(ByVal filename As String, ByVal format As String) As Boolean
        Try
            Dim head(4) As Byte
            Using stream As FileStream = File.OpenRead(filename)
                stream.Read(head, 0, head.Length)
            End Using
            If GetMIMEType(filename) = "application/pdf" AndAlso System.Text.Encoding.ASCII.GetString(head) <> "%PDF-" Then
                AppendToList(_failedPdfFiles, filename)
                Return False
            End If
            Return True
        Catch ex As Exception
            AppendToList(_accessDeniedFiles, filename)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A file that is already listed is recorded as existing and its old entry removed, so the
    ''' entry being built replaces it.
    ''' </summary>
    Private Sub FileAlreadyExists(ByVal filePath As String)
        If InvokeRequired Then
            Invoke(New FileHandler(AddressOf FileAlreadyExists), filePath)
            Return
        End If
        Dim index As Integer = lvwOpenedFileList.Items.IndexOfKey(filePath)
        If index <> -1 Then
            AppendToList(_existingFiles, filePath)
            lvwOpenedFileList.Items.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' The MIME type OpenSelectedFile dispatches on, from the extension, else from the file's first
    ''' bytes. The program's own Word formats (.dsm, .dsmd) load as Word documents and .txc as rich
    ''' text.
    ''' </summary>
    Private Function GetMIMEType(ByVal fileName As String) As String
        Select Case Path.GetExtension(fileName).ToLowerInvariant()
            Case ".txt" : Return "text/plain"
            Case ".rtf", ".txc" : Return "application/rtf"
            Case ".htm", ".html" : Return "text/html"
            Case ".pdf" : Return "application/pdf"
            Case ".doc", ".dsm", ".dsmd" : Return "application/msword"
            Case ".docx" : Return "application/vnd.openxmlformats-officedocument.wordprocessingml.document"
            Case ".dotx" : Return "application/vnd.openxmlformats-officedocument.wordprocessingml.template"
            Case ".xml" : Return "application/xml"
        End Select
        ' Any other name is typed by its first bytes, as the system's type sniffing does.
        Dim head As String = ""
        Try
            Using reader As New StreamReader(fileName)
                Dim buffer(511) As Char
                head = New String(buffer, 0, reader.Read(buffer, 0, buffer.Length))
            End Using
        Catch ex As Exception
            Return "application/octet-stream"
        End Try
        If head.StartsWith("%PDF-") Then Return "application/pdf"
        If head.StartsWith("{\rtf") Then Return "application/rtf"
        If head.StartsWith("PK") Then Return "application/vnd.openxmlformats-officedocument.wordprocessingml.document"
        If head.TrimStart().StartsWith("<", StringComparison.Ordinal) AndAlso head.IndexOf("<html", StringComparison.OrdinalIgnoreCase) >= 0 Then Return "text/html"
        If head.IndexOf(ChrW(0)) >= 0 Then Return "application/octet-stream"
        Return "text/plain"
    End Function

    ''' <summary>
    ''' The extension SaveCurrentFile picks its writer by, in lower case with its dot.
    ''' </summary>
    Private Function ContentType(ByVal fileName As String) As String
        Return Path.GetExtension(fileName).ToLowerInvariant()
    End Function

    ''' <summary>
    ''' The extension of the Save As target, with its dot.
    ''' </summary>
    Private Function CheckExtension(ByVal fileName As String) As String
        Return Path.GetExtension(fileName)
    End Function

    ''' <summary>
    ''' The 1-based index of the Save As filter that lists the extension, preferring the filter
    ''' with the fewest patterns (so a single-format filter wins over "all documents"); -1 when none
    ''' lists it.
    ''' </summary>
    Private Function Extensions_with_index(ByVal extension As String) As Integer
        Dim parts() As String = OpenFileDialog1.Filter.Split("|"c)
        Dim found As Integer = -1
        Dim fewest As Integer = Integer.MaxValue
        For i As Integer = 1 To parts.Length - 1 Step 2
            Dim patterns() As String = parts(i).Split(";"c)
            If patterns.Any(Function(p) p.Trim().Equals("*" & extension, StringComparison.OrdinalIgnoreCase)) AndAlso patterns.Length < fewest Then
                found = i \ 2 + 1
                fewest = patterns.Length
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Loads a file in the editor format named by format (a StreamType name such as
    ''' "RichTextFormat"), with its links. False when it cannot be loaded.
    ''' </summary>
    Private Function LoadFile(ByVal fileName As String, ByVal format As String, ByVal data() As Byte) As Boolean
        Try
            Dim type As StreamType = CType([Enum].Parse(GetType(StreamType), format), StreamType)
            txControlEditor.Load(fileName, type, New LoadSettings With {.LoadImages = True, .LoadHypertextLinks = True})
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the editor text to a text file in place.
    ''' </summary>
    Private Sub SaveTextFile(ByVal filePath As String, ByVal content As String)
        File.WriteAllText(filePath, content)
    End Sub

    ''' <summary>
    ''' The page text of a downloaded page: the body without scripts and styles, with block ends
    ''' made line breaks and the remaining tags dropped.
    ''' </summary>
    Private Function ExtractPageText(ByVal html As String) As String
        Dim body As Match = Regex.Match(html, "<body[^>]*>(.*)</body>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        If body.Success Then html = body.Groups(1).Value
        html = Regex.Replace(html, "<(script|style)\b.*?</\1\s*>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        html = Regex.Replace(html, "<(br|/p|/div|/h[1-6]|/li|/tr)\b[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
        Return Regex.Replace(html, "<[^>]+>", "")
    End Function

    ''' <summary>
    ''' After a file handed over by a second launch has been added, shows its text in the editor.
    ''' </summary>
    Private Sub OpenSelectedFileIfAny()
        If lvwOpenedFileList.SelectedItems.Count > 0 Then OpenSelectedFile()
    End Sub

    ''' <summary>
    ''' Copies a file, replacing a read-only target.
    ''' </summary>
    Private Sub CopyFileStream(ByVal source As String, ByVal target As String)
        If File.Exists(target) Then File.SetAttributes(target, FileAttributes.Normal)
        Using input As FileStream = File.OpenRead(source), output As FileStream = File.Create(target)
            input.CopyTo(output)
        End Using
    End Sub

    ''' <summary>
    ''' Adds the attribute to a file's attributes.
    ''' </summary>
    Private Sub AddFileAttribute(ByVal filePath As String, ByVal attribute As FileAttributes)
        If File.Exists(filePath) Then File.SetAttributes(filePath, File.GetAttributes(filePath) Or attribute)
    End Sub

    ''' <summary>
    ''' True when another process holds the file open.
    ''' </summary>
    Private Function IsFileInUse(ByVal filePath As String) As Boolean
        Try
            Using stream As FileStream = File.Open(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            Return False
        Catch ex As IOException
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes a saved file the active document and lists it under Recent Files.
    ''' </summary>
    Private Sub changeActiveFileName(ByVal filePath As String)
        AppState.SpeechSession.OpenedFileName = filePath
        RegisterOpenedFile(filePath)
    End Sub

    ''' <summary>
    ''' Keeps the Save As dialog's companion for spoken text.
    ''' </summary>
    Private Sub SetSaveFileDialog(ByVal dialog As SaveFileDialog)
        sfdSaveSpoken = dialog
    End Sub

#End Region

#Region " Documents: names, sizes and titles "

    ''' <summary>
    ''' The title of a document: its file name, or the untitled text for no path.
    ''' </summary>
    Private Function GetFormattedTitle(ByVal filePath As String) As String
        If String.IsNullOrEmpty(filePath) Then Return ResourceStrings.StringLookup.GetText(22474)
        Return Path.GetFileName(filePath)
    End Function

    ''' <summary>
    ''' Lists an added file under Recent Files and returns the name shown for it.
    ''' </summary>
    Private Function GetPreviouslyFileOpened(ByVal filePath As String) As String
        RegisterOpenedFile(filePath)
        Return GetFormattedTitle(filePath)
    End Function

    Private Function GetFileNameWithoutExtension(ByVal filePath As String) As String
        Return Path.GetFileNameWithoutExtension(filePath)
    End Function

    ''' <summary>
    ''' The type shown in the add dialog for an extension: ".pdf" gives "PDF".
    ''' </summary>
    Private Function GetFileTypeLabel(ByVal extension As String) As String
        Return extension.TrimStart("."c).ToUpperInvariant()
    End Function

    ''' <summary>
    ''' The default editor font, stored in the settings on a reset.
    ''' </summary>
    Private Function GetDefaultFont() As Font
        Return SystemFonts.DefaultFont
    End Function

    ''' <summary>
    ''' The type of the current document. No loader of this program makes OCR documents, so every
    ''' document is of the plain type 0.
    ''' </summary>
    Private Function enumDocType() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' How many of the 200 tokens a word of an unregistered text costs: 1 for a word with a letter
    ''' or digit, 0 for markup or punctuation alone.
    ''' </summary>
    Private Function Calculate_Text_to_Speech_Token(ByVal word As String) As Integer
        Return If(word.Any(Function(c) Char.IsLetterOrDigit(c)), 1, 0)
    End Function

#End Region

#Region " Recent files and saved lists "

    ''' <summary>
    ''' Puts a file at the top of Recent Files (whose items' text is the path OnRecentFileItemClicked
    ''' opens), without duplicates and keeping the ten latest.
    ''' </summary>
    Private Sub RegisterOpenedFile(ByVal filePath As String)
        If InvokeRequired Then
            Invoke(New FileHandler(AddressOf RegisterOpenedFile), filePath)
            Return
        End If
        If String.IsNullOrEmpty(filePath) OrElse Not File.Exists(filePath) Then Return
        For i As Integer = mnuRecentFiles.DropDownItems.Count - 1 To 0 Step -1
            If mnuRecentFiles.DropDownItems(i).Text.Equals(filePath, StringComparison.OrdinalIgnoreCase) Then mnuRecentFiles.DropDownItems.RemoveAt(i)
        Next
        mnuRecentFiles.DropDownItems.Insert(0, New ToolStripMenuItem(filePath))
        While mnuRecentFiles.DropDownItems.Count > 10
            mnuRecentFiles.DropDownItems.RemoveAt(mnuRecentFiles.DropDownItems.Count - 1)
        End While
    End Sub

    ''' <summary>
    ''' Refills Recent Files from the settings value: the Base64 list of paths, latest first.
    ''' </summary>
    Private Sub LoadRecentDocuments(ByVal value As String)
        Dim paths As IEnumerable(Of String) = TryCast(DeserializeFromBase64(value), IEnumerable(Of String))
        If paths Is Nothing Then Return
        For Each filePath As String In paths.Reverse()
            RegisterOpenedFile(filePath)
        Next
    End Sub

    ''' <summary>
    ''' Lists again the files open at the last exit (the Base64 list of their paths). They load when
    ''' selected; the unregistered limit of five entries applies.
    ''' </summary>
    Private Sub LoadFileList(ByVal value As String)
        Dim paths As IEnumerable(Of String) = TryCast(DeserializeFromBase64(value), IEnumerable(Of String))
        If paths Is Nothing Then Return
        For Each filePath As String In paths
            If Not File.Exists(filePath) OrElse lvwOpenedFileList.Items.ContainsKey(filePath) Then Continue For
            If (textSpeakerLicensor Is Nothing OrElse Not textSpeakerLicensor.IsRegistered()) AndAlso lvwOpenedFileList.Items.Count >= 5 Then Exit For
            Dim item As New ListViewItem("")
            item.SubItems.Add(GetFormattedTitle(filePath))
            item.SubItems.Add(GetFileTypeLabel(Path.GetExtension(filePath)))
            item.SubItems.Add(FormatFileSize(New FileInfo(filePath).Length))
            item.SubItems.Add("")
            item.Tag = CreateDataStore(filePath, Nothing, False, True, Nothing, Nothing, Nothing)
            item.Name = filePath
            item.ToolTipText = filePath
            item.ImageIndex = GetExtensionIconIndex(filePath)
            lvwOpenedFileList.Items.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Restores the dialogs' last paths (the Base64 list: the last opened file, then the last
    ''' Save As target), so each dialog reopens in its folder.
    ''' </summary>
    Private Sub DeserializePaths(ByVal value As String)
        Dim paths As List(Of String) = TryCast(DeserializeFromBase64(value), IEnumerable(Of String))?.ToList()
        If paths Is Nothing Then Return
        If paths.Count > 0 AndAlso Not String.IsNullOrEmpty(paths(0)) Then ofdFiles.InitialDirectory = Path.GetDirectoryName(paths(0))
        If paths.Count > 1 Then OpenFileDialog1.FileName = paths(1)
    End Sub

#End Region

#Region " Editing "

    ''' <summary>
    ''' Refreshes the edit items from the editor: the clipboard-dependent ones, undo and redo from
    ''' CanUndo/CanRedo, and paste from the clipboard. All stay off while reading or paused.
    ''' </summary>
    Private Sub UpdateEditorState()
        Try
            UpdateClipboardMenus()
            Dim idle As Boolean = Not (start Or pause = 1)
            mnuUndo.Enabled = idle AndAlso txControlEditor.CanUndo
            cmnuUndo.Enabled = mnuUndo.Enabled
            tstrpbUndo.Enabled = mnuUndo.Enabled
            mnuRedo.Enabled = idle AndAlso txControlEditor.CanRedo
            cmnuRedo.Enabled = mnuRedo.Enabled
            tstrpbRedo.Enabled = mnuRedo.Enabled
            mnuPaste.Enabled = idle AndAlso (Clipboard.ContainsText() OrElse Clipboard.ContainsImage())
            cmnuPaste.Enabled = mnuPaste.Enabled
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The editor's context menu does not open while reading or paused; otherwise its items are
    ''' refreshed and Voice Change lists the voices.
    ''' </summary>
    Private Sub OnEditorMenuOpening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmnuEditor.Opening
        If start Or pause = 1 Then
            e.Cancel = True
            Return
        End If
        UpdateEditorState()
        cmnuVoiceChange.DropDownItems.Clear()
        For Each voice As Object In cboSpeakingVoice.Items
            cmnuVoiceChange.DropDownItems.Add(voice.ToString())
        Next
    End Sub

    ''' <summary>
    ''' Refreshes the Edit menu's items as it opens (left disabled while reading or paused) and
    ''' lists the voices under Voice Change.
    ''' </summary>
    Private Sub OnEditMenuOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.DropDownOpening
        UpdateEditorState()
        mnuVoiceChange.DropDownItems.Clear()
        For Each voice As Object In cboSpeakingVoice.Items
            mnuVoiceChange.DropDownItems.Add(voice.ToString())
        Next
    End Sub

    ''' <summary>
    ''' After each change of the text: text typed just after a highlighted passage does not take
    ''' its back colour, and undo/redo follow the editor.
    ''' </summary>
    Private Sub RefreshAfterEditorChange()
        Try
            If txControlEditor.Selection.Length = 0 AndAlso Not IsInHighlightedArea() Then txControlEditor.SelectionBackColor = txControlEditor.BackColor
            UpdateEditorState()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The editor records only steps that change the text, so it holds no empty undo step to
    ''' delete before an undo or redo.
    ''' </summary>
    Private Sub DeleteEmptyUndoContext()
    End Sub

    ''' <summary>
    ''' Pastes a clipboard that holds an image. The editor keeps text only, so the clipboard's text
    ''' is pasted when it has some.
    ''' </summary>
    Private Sub PasteImage()
        If Clipboard.ContainsText() Then txControlEditor.Paste()
    End Sub

    ''' <summary>
    ''' True when the caret or selection lies in a highlighted passage (after an opening marker
    ''' that is not yet closed), so Remove Highlight Area can act.
    ''' </summary>
    Private Function IsInHighlightedArea() As Boolean
        Dim text As String = txControlEditor.Text
        Dim before As String = text.Substring(0, Math.Min(txControlEditor.Selection.Start, text.Length))
        Return before.LastIndexOf(ResourceStrings.StringLookup.GetString(910)) > before.LastIndexOf(ResourceStrings.StringLookup.GetString(934)) OrElse
               txControlEditor.Selection.Text.Contains(ResourceStrings.StringLookup.GetString(910))
    End Function

    ''' <summary>
    ''' Converting the highlighted text needs highlighted passages: DialogResult.OK (1) when the
    ''' text has them, Cancel (2) otherwise.
    ''' </summary>
    Private Function GetSelectionMode() As Integer
        Return CInt(If(HasSsmlMarkup(), DialogResult.OK, DialogResult.Cancel))
    End Function

    ''' <summary>
    ''' Asks for the pause length in seconds and inserts it. While a run is busy, InsertPause
    ''' offers to stop it instead.
    ''' </summary>
    Private Sub InsertUserDefinedPause()
        If start Then
            InsertPause(0)
            Return
        End If
        Dim seconds As Double
        If Double.TryParse(InputBox(mnuInsertPauseUserDSec.Text.Replace("&", ""), Text, "1"), seconds) AndAlso seconds > 0 Then InsertPause(seconds)
    End Sub

    ''' <summary>
    ''' Spell-out for an engine of version 4, which has no spell tag: the selected letters are
    ''' written apart so each is spoken on its own.
    ''' </summary>
    Private Sub SpellOutSelection()
        If txControlEditor.Selection.Length = 0 Then Return
        txControlEditor.Selection.Text = String.Join(" ", txControlEditor.Selection.Text.ToCharArray())
    End Sub

#End Region

#Region " Bookmarks "

    ''' <summary>
    ''' Rebuilds bookmarkList from the markers AddBookmark writes (prefix + name + suffix, the pair
    ''' chosen by engine property 12 as there).
    ''' </summary>
    Private Sub Refresh_BookmarkdocumentAndAddList(ByVal allText As String)
        If bookmarkList Is Nothing Then bookmarkList = New List(Of String)
        bookmarkList.Clear()
        Dim isSsml As Boolean = GetSpeechEngine().GetNumberProperty(ChantNumberProperty.EngineInUse) = 7
        Dim prefix As String = ResourceStrings.StringLookup.GetString(If(isSsml, 30986, 31024))
        Dim suffix As String = ResourceStrings.StringLookup.GetString(If(isSsml, 25424, 25954))
        Dim position As Integer = allText.IndexOf(prefix)
        While position >= 0
            Dim nameEnd As Integer = allText.IndexOf(suffix, position + prefix.Length)
            If nameEnd < 0 Then Exit While
            Dim name As String = allText.Substring(position + prefix.Length, nameEnd - position - prefix.Length)
            If name.Trim().Length > 0 AndAlso Not name.Contains(prefix) AndAlso Not bookmarkList.Contains(name) Then bookmarkList.Add(name)
            position = allText.IndexOf(prefix, nameEnd + suffix.Length)
        End While
    End Sub

    ''' <summary>
    ''' -1 when the name is not in the document (any more), so it may be added; otherwise its
    ''' position in bookmarkList.
    ''' </summary>
    Private Function CheckIfBookmarkDeleted(ByVal name As String) As Integer
        Refresh_BookmarkdocumentAndAddList(txControlEditor.Text)
        Return bookmarkList.IndexOf(name)
    End Function

    ''' <summary>
    ''' True when the chosen bookmark is one of the document's markers, matched by its whole name.
    ''' </summary>
    Private Function CheckBookMarkAvailable(ByVal name As String) As Boolean
        Return bookmarkList IsNot Nothing AndAlso bookmarkList.Contains(name)
    End Function

    ''' <summary>
    ''' With no bookmark found, adding one is offered only when the document has text to mark.
    ''' </summary>
    Private Function HasBokmark(ByVal allText As String, ByVal engineVersion As Integer) As Boolean
        Return allText.Trim().Length > 0
    End Function

#End Region

#Region " Opened-files list "

    ''' <summary>
    ''' Index of the entry shown in the editor (the untitled one when no path is open), or -1; the
    ''' selection goes back there when a switch is refused.
    ''' </summary>
    Private Function GetNewFileIndex() As Integer
        Return lvwOpenedFileList.Items.IndexOfKey(If(String.IsNullOrEmpty(_currentFilePath), ResourceStrings.StringLookup.GetText(22474), _currentFilePath))
    End Function

    ''' <summary>
    ''' Index of the selected entry, or -1.
    ''' </summary>
    Private Function GetSelectedItemIndex() As Integer
        If lvwOpenedFileList.SelectedIndices.Count = 0 Then Return -1
        Return lvwOpenedFileList.SelectedIndices(0)
    End Function

    ''' <summary>
    ''' The selected entry with its index, else the entry shown in the editor; index -1 and no
    ''' item when there is neither.
    ''' </summary>
    Private Function GetSelectedListItem() As ListItemEntry
        Dim entry As ListItemEntry
        entry.Index = GetSelectedItemIndex()
        If entry.Index = -1 Then entry.Index = GetNewFileIndex()
        If entry.Index <> -1 Then entry.Item = lvwOpenedFileList.Items(entry.Index)
        Return entry
    End Function

    ''' <summary>
    ''' Selects a row from code and scrolls it into view.
    ''' </summary>
    Private Sub SelectListViewRow(ByVal index As Integer)
        _isSelectingItem = True
        lvwOpenedFileList.Items(index).Selected = True
        lvwOpenedFileList.EnsureVisible(index)
        _isSelectingItem = False
    End Sub

    ''' <summary>
    ''' Redraws a row whose columns changed.
    ''' </summary>
    Private Sub UpdateListItem(ByVal index As Integer)
        Try
            lvwOpenedFileList.RedrawItems(index, index, False)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub refreshDisplay()
        lvwOpenedFileList.Refresh()
    End Sub

    Private Sub UpdateFileListView()
        lvwOpenedFileList.Refresh()
    End Sub

    ''' <summary>
    ''' Close All: empties the list and the editor.
    ''' </summary>
    Private Sub ClearFileList()
        lvwOpenedFileList.Items.Clear()
        _currentFilePath = ""
        AppState.SpeechSession.OpenedFileName = ""
        txControlEditor.ResetContents()
        lblTitle.Text = GetFormattedTitle("")
    End Sub

    ''' <summary>
    ''' Lays the page out again and marks the active entry after Save As or Close All.
    ''' </summary>
    Private Sub UpdateDocumentView()
        ResetPageLayout()
        HighlightOpenedFile("")
    End Sub

    ''' <summary>
    ''' Closes a document for CloseDocument(Optional) and LoadRecentFile: an empty path closes the
    ''' current document through the parameterless CloseDocument (untitled reset, removal, new
    ''' document when the list empties); a path removes that file's entry.
    ''' </summary>
    Private Sub CloseDocumentByPath(ByVal filePath As String)
        If filePath = "" Then
            CloseDocument()
            Return
        End If
        Dim index As Integer = lvwOpenedFileList.Items.IndexOfKey(filePath)
        If index = -1 Then Return
        lvwOpenedFileList.Items(index).Selected = True
        RemoveSelectedFile()
    End Sub

    ''' <summary>
    ''' Sets the list's context menu items for the selected entry: moving needs several entries,
    ''' Open Destination and Play need a converted file, Close All several entries.
    ''' </summary>
    Private Sub EnableListViewMenu(ByVal enabled As Boolean)
        cmnuListView.Enabled = enabled
        Dim several As Boolean = lvwOpenedFileList.Items.Count > 1
        Dim converted As Boolean = lvwOpenedFileList.SelectedItems.Count > 0 AndAlso lvwOpenedFileList.SelectedItems(0).SubItems.Count > 4 AndAlso lvwOpenedFileList.SelectedItems(0).SubItems(4).Text <> ""
        cmnuMoveTop.Enabled = several
        cmnuMoveUp.Enabled = several
        cmnuMoveDown.Enabled = several
        cmnuMoveBottom.Enabled = several
        cmnuOpenDest.Enabled = converted
        cmnuPlayTool.Enabled = converted
        cmnuCloseAll.Enabled = several
    End Sub

    ''' <summary>
    ''' A column description (Win32 LVCOLUMN) carrying the header image imageIndex (2 = up, 3 =
    ''' down) on the right of the text, with the given alignment.
    ''' </summary>
    Private Function AssignSortIcon(ByVal imageIndex As Integer, ByVal alignment As Integer) As Win32Items.LVCOLUMN
        Dim column As New Win32Items.LVCOLUMN
        column.mask = &H1 Or &H10
        column.fmt = alignment Or &H800 Or &H1000
        column.iImage = imageIndex
        Return column
    End Function

    ''' <summary>
    ''' A column description with the column's alignment and no image.
    ''' </summary>
    Private Function RemoveSortIcon(ByVal columnIndex As Integer) As Win32Items.LVCOLUMN
        Dim column As New Win32Items.LVCOLUMN
        column.mask = &H1
        column.fmt = CInt(lvwOpenedFileList.Columns(columnIndex).TextAlign)
        Return column
    End Function

#End Region

End Class
