' Loads the form's saved state from an XML file in which each known element's text is a Base64
' string of a BinaryFormatter-serialized object, and hands each element to a matching loader.
' XmlRead walks the elements in document order, so an element that writes into the settings object
' only works if it comes after the element that replaces that object. The same partial class also
' holds small helpers the form calls elsewhere. They cover extension and key filtering, detecting
' a media file already open in a player, caching one list icon per extension, probing a directory
' for write access, and scanning the editor text for pause tags.
Imports System.IO
Imports System.Xml
Imports System.Runtime.Serialization.Formatters.Binary
Imports App.Resources2

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Consulted by IsKeyAllowed, whose lookup uses the numeric string of a KeyData value, so its
    ''' keysList entries must be in that form.
    ''' </summary>
    Dim _blockedKeys As InValidKeys
    Friend _iconImageList As ImageList
    Private _iconExtractor As IconExtractor
    ''' <summary>
    ''' Maps an extension string, as returned by Path.GetExtension, to that extension's image index
    ''' in _iconImageList; it is created lazily on first lookup.
    ''' </summary>
    Private _extensionIconIndex As Hashtable

    ''' <summary>
    ''' Returns Nothing whether reading succeeds or fails inside the inner block. It returns "" only
    ''' when the recovery path itself throws, after the error has been shown; in every case the
    ''' Finally closes the reader.
    ''' </summary>
    Public Function XmlRead() As String
        Dim xtr As XmlTextReader = Nothing
        Try
            Try
                xtr = New XmlTextReader(_defaultXmlPath)
                ' With no resolver, the reader does not fetch external DTDs or entities referenced
                ' by the file.
                xtr.XmlResolver = Nothing
                Do While (xtr.Read())
                    If xtr.NodeType = XmlNodeType.Element Then
                        Select Case xtr.Name
                            Case "SettingsDialog"
                                ' Moves from the start tag to its content; an empty element yields
                                ' no Text node and is skipped, leaving the current value
                                ' untouched.
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    ' A failed decode yields Nothing, so settings becomes Nothing;
                                    ' a later appState element would then throw on the member
                                    ' assignment, and the inner catch resets to defaults.
                                    settings = CType(DeserializeFromBase64(xtr.Value), Settings.Settings)
                                End If

                            Case "voiceSettings"
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    LoadGeneralSettings(xtr.Value)
                                End If

                            Case "appState"
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    ' Writes into the settings object, so it depends on
                                    ' SettingsDialog having been read earlier in the file.
                                    settings.appState = ReadApplicationState(xtr.Value)
                                End If

                            Case "ConvertingAudio"
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    LoadConvertingAudio(xtr.Value)
                                End If

                            Case "DictionaryData"
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    LoadPronunciationTable(xtr.Value)
                                End If

                            Case "Reminder"
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    LoadReminder(xtr.Value)
                                End If

                            Case "serializedPaths"
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    DeserializePaths(xtr.Value)
                                End If

                            Case "audioList"
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    ' Shares its loader with the ConvertingAudio element, so
                                    ' whichever of the two appears later has the final say over
                                    ' the loaded state.
                                    LoadConvertingAudio(xtr.Value)
                                End If

                            Case "recentDocumentList"
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    LoadRecentDocuments(xtr.Value)
                                End If

                            Case "ListOfFiles"
                                xtr.Read()
                                If xtr.NodeType = XmlNodeType.Text Then
                                    LoadFileList(xtr.Value)
                                End If
                        End Select
                    End If
                Loop
            Catch readEx As Exception
                ' Any failure while reading lands here, including a missing or malformed file or
                ' an invalid cast of a decoded object, and replaces the settings with defaults.
                ResetSettingsToDefaults()
            End Try
            Return Nothing
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
            Return ""
        Finally
            Try
                If xtr IsNot Nothing Then
                    xtr.Close()
                End If
            Catch ex1 As Exception
            End Try
        End Try
    End Function
    ''Function to deserialize appState object
    Private Function ReadApplicationState(ByVal serializedValue As String) As Settings.ApplicationState
        ' Nothing comes back for bad Base64 or a failed deserialization; an object of another type
        ' makes the CType below throw, which the caller's catch handles.
        Dim object_Value As Object = DeserializeFromBase64(serializedValue)
        If (object_Value Is Nothing) Then
            Return Nothing
        End If
        Return CType(object_Value, Settings.ApplicationState)
    End Function
    ''Function to Serialize object to string
    Private Function SerializeToBase64(ByVal value As Object) As String
        Try
            If value IsNot Nothing Then
                Dim bin As New BinaryFormatter
                Dim ms As MemoryStream = Nothing
                Dim stream_As_String As String = Nothing
                Try
                    ms = New MemoryStream()
                    bin.Serialize(ms, value)
                    Dim stream_As_Buffer() As Byte = ms.GetBuffer
                    ' ToArray copies only the bytes written, whereas GetBuffer can include unused
                    ' capacity at the end, which would corrupt the decoded object.
                    stream_As_String = Convert.ToBase64String(ms.ToArray)
                Catch ex As Exception
                    Return Nothing
                Finally
                    If ms IsNot Nothing Then
                        ms.Close()
                        ms = Nothing
                    End If
                    If bin IsNot Nothing Then
                        bin = Nothing
                    End If
                End Try
                Return stream_As_String
            End If

            Return Nothing
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
            Return Nothing
        End Try
    End Function
    ''Function to deserialize object from string
    Private Function DeserializeFromBase64(ByVal serializedValue As String) As Object
        Try
            ' Every type named in the stream is resolved through Settings.SettingsBinder during
            ' Deserialize.
            Dim bin As New BinaryFormatter With {.Binder = New Settings.SettingsBinder()}
            Dim ms As MemoryStream = Nothing
            Dim replacedObject As Object = Nothing
            Try
                ' Invalid Base64 or a Nothing input throws here and is turned into a Nothing
                ' result by the inner catch, so callers must check for Nothing.
                Dim buffer() As Byte = Convert.FromBase64String(serializedValue)
                ms = New MemoryStream(buffer)
                replacedObject = bin.Deserialize(ms)
            Catch ex As Exception
                Return Nothing
            Finally
                If ms IsNot Nothing Then
                    ms.Close()
                    ms = Nothing
                End If
                If bin IsNot Nothing Then
                    bin = Nothing
                End If
            End Try
            Return replacedObject
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Public counterpart of DeserializeFromBase64 with the same binder and the same
    ''' Nothing-on-failure result.
    ''' </summary>
    Public Function DeserializeReminderFromString(ByVal object_As_String As String) As Object
        Try
            Dim bin As New BinaryFormatter With {.Binder = New Settings.SettingsBinder()}
            Dim ms As MemoryStream = Nothing
            Dim replacedObject As Object = Nothing
            Try
                Dim buffer() As Byte = Convert.FromBase64String(object_As_String)
                ms = New MemoryStream(buffer)
                replacedObject = bin.Deserialize(ms)
            Catch ex As Exception
                Return Nothing
            Finally
                If ms IsNot Nothing Then
                    ms.Close()
                    ms = Nothing
                End If
                If bin IsNot Nothing Then
                    bin = Nothing
                End If
            End Try
            Return replacedObject
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns False when the extension of the title text matches the docx, doc or html constant,
    ''' ignoring case, and True for anything else, including when the check throws.
    ''' </summary>
    Private Function IsAllowedExtension() As Boolean
        Try
            Dim arr As New ArrayList
            arr.Add(Constants.fileType_Docx)
            arr.Add(Constants.fileType_Doc)
            arr.Add(Constants.fileType_Html)
            For i As Integer = 0 To arr.Count - 1
                If (arr(i).ToString.Equals(Path.GetExtension(lblTitle.Text), StringComparison.CurrentCultureIgnoreCase)) Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Return True
        End Try
    End Function
    ''' <summary>
    ''' CStr of a Keys value gives its numeric value as text, with modifier bits included; Ctrl+A,
    ''' for example, becomes the number for Keys.Control Or Keys.A.
    ''' </summary>
    Private Function IsKeyAllowed(ByVal keyArgs As KeyEventArgs) As Boolean
        If (_blockedKeys.keysList.Contains(CStr(keyArgs.KeyData))) Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Only mp3, wma and wav paths are checked. The method returns True after telling the user when
    ''' a process with the configured name has a main window titled with the file name plus the
    ''' player suffix.
    ''' </summary>
    Private Function IsOpenInMediaPlayer(ByVal filePath As String) As Boolean
        Try
            If GetFileExtension(filePath).Equals(Constants.fileType_mp3, StringComparison.CurrentCultureIgnoreCase) Or _
                                GetFileExtension(filePath).Equals(Constants.fileType_Wma, StringComparison.CurrentCultureIgnoreCase) Or _
                                GetFileExtension(filePath).Equals(Constants.fileType_Wav, StringComparison.CurrentCultureIgnoreCase) Then
                Dim fileName As String = filePath
                ' Keeps the text after the last separator. For "C:\a\b.mp3", LastIndexOf gives 4,
                ' so the substring starts at 5 with length 10-4-1 = 5, which is "b.mp3"; with no
                ' separator it gives -1 and the whole string is kept.
                fileName = fileName.Substring(fileName.LastIndexOf(Constants.backsplace) + 1, _
                                              fileName.Length - fileName.LastIndexOf(Constants.backsplace) - 1)
                For Each proc As Diagnostics.Process In Diagnostics.Process.GetProcessesByName(Constants.processName)
                    If (proc.MainWindowTitle.Equals(fileName & Constants.windowMediapLayer)) Then
                        ' The add dialog is made nearly transparent while the message box is up,
                        ' then restored to full opacity.
                        _addDialogWindow.Opacity = 0.01
                        RestoreMinimizedWindow()
                        MsgBox(Constants.fileInUsePrefix & fileName & Constants.fileInUseSuffix)
                        _addDialogWindow.Opacity = 1
                        Return True
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Returns the cached index when the extension is known. Otherwise it appends the system's
    ''' default icon for that extension to the image list, stores the new last index and returns it.
    ''' If anything throws, the function falls through and returns the Integer default, 0.
    ''' </summary>
    Private Function GetExtensionIconIndex(ByVal filePath As String) As Integer
        Try
            If _extensionIconIndex IsNot Nothing Then
                ' The Hashtable compares keys case-sensitively, so ".DOC" and ".doc" get separate
                ' cache entries and separate images.
                If Not _extensionIconIndex.ContainsKey(System.IO.Path.GetExtension(filePath)) Then
                Else
                    Return CType(_extensionIconIndex.Item(System.IO.Path.GetExtension(filePath)), Integer)
                End If
            Else
                _extensionIconIndex = New Hashtable
            End If
            Dim miniIcon As Icon = Nothing
            If IsNothing(_iconExtractor) Then
                _iconExtractor = New IconExtractor
            End If
            miniIcon = _iconExtractor.GetDefaultIcon(System.IO.Path.GetExtension(filePath), False)
            _iconImageList.Images.Add(miniIcon)
            Dim preBitMap As Bitmap = Nothing
            ' Up to five attempts are made to fetch the image just added as a Bitmap; the first
            ' one obtained is disposed below.
            For index = 0 To 4
                Try
                    preBitMap = CType(_iconImageList.Images(_iconImageList.Images.Count - 1), Bitmap)
                Catch ex As Exception
                    preBitMap = Nothing
                End Try
                If Not preBitMap Is Nothing Then
                    Exit For
                End If
            Next
            If Not preBitMap Is Nothing Then
                preBitMap.Dispose()
                preBitMap = Nothing
            End If
            miniIcon.Dispose()
            miniIcon = Nothing
            ' Add appends, so the new icon sits at Count - 1.
            _extensionIconIndex.Add(System.IO.Path.GetExtension(filePath), _iconImageList.Images.Count - 1)
            Return _iconImageList.Images.Count - 1
        Catch ex As Exception
        End Try
    End Function
    Private Function CreateDataStore(ByVal sourceFile As String, ByVal convertedFile As String, ByVal firstFlag As Boolean, _
                                   ByVal secondFlag As Boolean, ByVal fileData As Byte(), ByVal fileList As List(Of String), Optional ByVal password As String = Nothing) As DataStore
        Dim store As New DataStore
        store.SourceFile = sourceFile
        store.ConvertedFile = convertedFile
        ' The password is stored only when one is passed, so the store keeps its own default
        ' otherwise.
        If Not IsNothing(password) Then store.password = password
        store.FileList = fileList
        Return store
    End Function
    ''' <summary>
    ''' Returns the code of the first visible dialog in a fixed priority: audio 0, settings 1, voice
    ''' 2, pronunciation editor 3, and -1 when none is showing.
    ''' </summary>
    Private Function GetVisibleDialogIndex() As Integer
        If Not IsNothing(audioDialog) Then
            If audioDialog.Visible Then
                Return 0
            End If
        End If
        If Not IsNothing(My.Forms.SettingsDialog) Then
            If My.Forms.SettingsDialog.Visible Then
                Return 1
            End If
        End If
        If Not IsNothing(_voiceDialog) Then
            If _voiceDialog.Visible Then
                Return 2
            End If
        End If
        If Not IsNothing(_pronunciationEditor) Then
            If _pronunciationEditor.Visible Then
                Return 3
            End If
        End If
        Return -1
    End Function

    ''' <summary>
    ''' An existing directory is tested by creating and deleting a randomly named temp file in it. A
    ''' missing one is created unless it has no parent, such as a bare drive root. Failures are
    ''' shown to the user and return False.
    ''' </summary>
    Private Function EnsureDirectoryWritable(ByVal directoryPath As String) As Boolean
        If Directory.Exists(directoryPath) Then
            Try
                Dim tempPath As String = directoryPath & Constants.backsplace & Path.GetRandomFileName & Constants.dotTempText
                Dim testStream As New FileStream(tempPath, FileMode.OpenOrCreate)
                testStream.Close()
                File.Delete(tempPath)
                Return True
            Catch ex As Exception
                ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return False
            End Try
        Else
            Dim di As New IO.DirectoryInfo(directoryPath)
            If Not IsNothing(di.Parent) Then
                Try
                    Directory.CreateDirectory(directoryPath)
                    Return True
                Catch ex As Exception
                    ShowMessageBox(ex.Message, Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Return False
                End Try
            Else
                ShowMessageBox(Strings2.Message183() & directoryPath & ResourceStrings.StringLookup.GetString(196) & Strings2.Message121(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Collects the text inside each pause/end-pause pair of the editor text, each piece prefixed
    ''' by an apostrophe. When a voice heading is known, the comma, the heading and a looked-up
    ''' separator are added in front of the piece. CurrentHeading is shared state and is left
    ''' holding the last heading found.
    ''' </summary>
    Private Function BuildFormattedText() As String
        Dim passagesText = ""
        Dim remainingText As String
        Dim voiceName As String = String.Empty
        CurrentHeading = String.Empty
        RemoveMarkers()
        remainingText = txControlEditor.Text
        Do While remainingText.Contains(Constants.NB_pause)
            Dim Index As Integer = remainingText.IndexOf(Constants.NB_pause, StringComparison.InvariantCultureIgnoreCase)
            ' The text before the pause may name a voice, which then becomes the heading for this
            ' passage.
            voiceName = ExtractVoiceName(remainingText.Substring(0, Index))
            If Not String.IsNullOrEmpty(voiceName) Then CurrentHeading = voiceName
            ' Drops everything up to and including the opening tag. For A+pause+B+endPause+C, the
            ' remainder becomes B+endPause+C; the pass appends an apostrophe and B, leaving C, and
            ' the loop ends.
            remainingText = remainingText.Substring(Index + (Constants.NB_pause).Length)
            ' An opening tag with no closing tag after it adds nothing; the loop goes on with the
            ' text already cut past that tag.
            If remainingText.Contains(Constants.NB_endPause) Then
                'initialize index to the value of the endPause appearance
                Index = remainingText.IndexOf(Constants.NB_endPause, StringComparison.InvariantCultureIgnoreCase)
                If String.IsNullOrEmpty(CurrentHeading) Then
                    passagesText = String.Concat(passagesText, Constants.apostorphe, remainingText.Substring(0, Index))
                Else : passagesText = String.Format("{0}{1}{2}{3}{4}{5}", passagesText, Constants.apostorphe, Constants.comma, CurrentHeading, ResourceStrings.StringLookup.GetString(13444), remainingText.Substring(0, Index))
                End If
                ' A voice name inside the passage carries over as the heading for following
                ' passages.
                voiceName = ExtractVoiceName(remainingText.Substring(0, Index))
                If Not String.IsNullOrEmpty(voiceName) Then CurrentHeading = voiceName
                remainingText = remainingText.Substring(Constants.NB_endPause.Length + Index)
            End If
        Loop
        Return passagesText
    End Function
    ''' <summary>
    ''' True only when there is an opening pause tag before the selection and none of the closing
    ''' tag, while the text after the selection holds a closing tag and no opening tag, all compared
    ''' in lower case.
    ''' </summary>
    Private Function IsCursorInsideTag() As Boolean
        Dim _text As String
        Dim _firstpart As String
        Dim _secondPart As String
        Try
            _text = ReplaceDoubleNewline(txControlEditor.Text).ToLower
            ' Selection.Start is used as an offset into the text after ReplaceDoubleNewline; an
            ' out-of-range offset throws and the method returns False.
            _firstpart = _text.Substring(0, txControlEditor.Selection.Start).ToLower
            _secondPart = _text.Substring(txControlEditor.Selection.Start + txControlEditor.Selection.Length).ToLower
            If _firstpart.Contains(Constants.NB_pause.ToLower) AndAlso _
                Not _firstpart.Contains(Constants.NB_endPause.ToLower) AndAlso _
                _secondPart.Contains(Constants.NB_endPause.ToLower) AndAlso _
                Not _secondPart.Contains(Constants.NB_pause.ToLower) Then
                Return True
            End If
        Catch ex As Exception
            _text = String.Empty
            _text = Nothing
            _firstpart = String.Empty
            _firstpart = Nothing
            _secondPart = String.Empty
            _secondPart = Nothing
        End Try
        Return False
    End Function
    ''' <summary>
    ''' False for an empty or all-whitespace selection, and also when the trimmed selection consists
    ''' only of complete phoneme groups. True for ordinary text, for text mixed with groups, or for
    ''' an unclosed group.
    ''' </summary>
    Private Function CanHighlightSelection() As Boolean
        Dim str As String
        Try
            If txControlEditor.Selection.Length = 0 Then
                Return False
            End If
            str = txControlEditor.Selection.Text.Trim
            If str.Length = 0 Then
                Return False
            End If
            If str.StartsWith(Constants.phnLeft) AndAlso str.EndsWith(Constants.phnRight) Then
                'contain phoneme
                Do While str.Contains(Constants.phnLeft)
                    Dim i = str.IndexOf(Constants.phnLeft)
                    ' Text before the next opening marker means the selection mixes plain text
                    ' with phonemes.
                    If i <> 0 Then
                        Return True
                    End If
                    If Not str.Contains(Constants.phnRight) Then
                        Return True
                    End If
                    ' Here i is 0, so this drops everything through the first closing marker. For
                    ' L x R L y R, two passes empty the string and the method returns False; for L
                    ' x R z L y R, the second pass finds z before L and returns True.
                    str = str.Substring(i + str.IndexOf(Constants.phnRight) + 1).Trim
                Loop
                Return False    'end reached with all phoneme complete
            End If
        Catch ex As Exception
            Return False
        End Try
        str = String.Empty
        str = Nothing
        Return True     'default regular text or not complete phoneme syntax
    End Function
End Class
