' Stands in for the TX Text Control editor library (namespace TXTextControl): a working document
' editor built on the WinForms RichTextBox, with the formats, settings, links, pages and events
' the app uses.
Imports System.ComponentModel
Imports TXTextControl.Tools

Namespace TXTextControl

#Region " Enums "

    ''' <summary>
    ''' The file formats Load and Save take. MSWord is written as RTF, which Word opens; reading it
    ''' takes RTF or .docx content. InternalUnicodeFormat is the editor's own format (RTF).
    ''' </summary>
    Public Enum StreamType
        PlainText
        RichTextFormat
        HTMLFormat
        InternalUnicodeFormat
        MSWord
        WordprocessingML
        AdobePDF
    End Enum

    ''' <summary>The formats Load takes from a byte array.</summary>
    Public Enum BinaryStreamType
        MSWord
        WordprocessingML
    End Enum

    ''' <summary>
    ''' ReadOnly locks the text (the app sets it while a run speaks); ReadAndSelect, set when the run
    ''' ends, gives the text back to the user.
    ''' </summary>
    Public Enum EditMode
        ReadAndSelect
        [ReadOnly]
    End Enum

    Public Enum ViewMode
        PageView
    End Enum

    Public Enum CssSaveMode
        None
    End Enum

    ''' <summary>Flags for Find.</summary>
    <Flags>
    Public Enum FindOptions
        None = 0
        MatchCase = 8
        WholeWord = 16
    End Enum

#End Region

#Region " Settings and event arguments "

    Public Class LoadSettings
        ''' <summary>Kept for the caller; the RichTextBox shows no images.</summary>
        Public Property LoadImages As Boolean
        ''' <summary>Whether the links of an HTML or Word document become HypertextLinks.</summary>
        Public Property LoadHypertextLinks As Boolean
    End Class

    Public Class SaveSettings
        Public Property CssSaveMode As CssSaveMode
    End Class

    ''' <summary>Page margins, in the units of PageSize; top and bottom decide the lines per page.</summary>
    Public Class PageMargins
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Right As Integer
        Public Property Bottom As Integer
    End Class

    Public Class DocumentLinkEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal documentLink As DocumentLink)
            Me.DocumentLink = documentLink
        End Sub

        ''' <summary>The clicked link.</summary>
        Public ReadOnly Property DocumentLink As DocumentLink
    End Class

    Public Class ImageEventArgs
        Inherits EventArgs
    End Class

#End Region

#Region " Fields, links and pages "

    ''' <summary>A piece of the document at a character position.</summary>
    Public Class TextField
        Friend Owner As TextControl
        Friend Start As Integer

        Friend Sub New(ByVal text As String, ByVal start As Integer)
            Me.Text = text
            Me.Start = start
        End Sub

        Public ReadOnly Property Text As String

        ''' <summary>Moves the input position to the field and scrolls it into view.</summary>
        Public Sub ScrollTo()
            Owner.Select(Start, 0)
            Owner.ScrollToInput()
        End Sub
    End Class

    Public Class HypertextLink
        Inherits TextField

        Friend Sub New(ByVal text As String, ByVal start As Integer, ByVal target As String)
            MyBase.New(text, start)
            Me.Target = target
        End Sub

        ''' <summary>The address, or "#name" for a target inside the document.</summary>
        Public ReadOnly Property Target As String
    End Class

    ''' <summary>A link to a place in the same document.</summary>
    Public Class DocumentLink
        Inherits TextField

        Friend Sub New(ByVal text As String, ByVal start As Integer, ByVal target As DocumentTarget)
            MyBase.New(text, start)
            DocumentTarget = target
        End Sub

        Public ReadOnly Property DocumentTarget As DocumentTarget
    End Class

    ''' <summary>A named place in the document that document links lead to.</summary>
    Public Class DocumentTarget
        Inherits TextField

        Friend Sub New(ByVal name As String, ByVal start As Integer)
            MyBase.New(name, start)
        End Sub
    End Class

    Public Class HypertextLinkCollection
        Private ReadOnly _owner As TextControl
        Friend ReadOnly Items As New List(Of HypertextLink)

        Friend Sub New(ByVal owner As TextControl)
            _owner = owner
        End Sub

        ''' <summary>
        ''' The link at the input position, or Nothing. The link text is looked up in the current
        ''' text, so links still match after edits elsewhere.
        ''' </summary>
        Public Function GetItem() As HypertextLink
            Dim text As String = _owner.Text
            Dim pos As Integer = _owner.Selection.Start
            For Each link As HypertextLink In Items
                If link.Text.Length = 0 Then Continue For
                Dim index As Integer = text.IndexOf(link.Text, StringComparison.Ordinal)
                Do While index >= 0 AndAlso index <= pos
                    If pos <= index + link.Text.Length Then
                        link.Start = index
                        Return link
                    End If
                    index = text.IndexOf(link.Text, index + 1, StringComparison.Ordinal)
                Loop
            Next
            Return Nothing
        End Function
    End Class

    Public Class Page
        Friend Sub New(ByVal number As Integer)
            Me.Number = number
        End Sub

        Public ReadOnly Property Number As Integer
    End Class

    Public Class PageCollection
        Private ReadOnly _current As Page

        Friend Sub New(ByVal count As Integer, ByVal current As Integer)
            Me.Count = count
            _current = New Page(current)
        End Sub

        Public ReadOnly Property Count As Integer

        ''' <summary>The page at the input position.</summary>
        Public Function GetItem() As Page
            Return _current
        End Function
    End Class

#End Region

#Region " Selection "

    ''' <summary>The selected text of a TextControl (or the input position when nothing is selected).</summary>
    Public Class Selection
        ''' <summary>The Underline values the app toggles between: underlined and not underlined.</summary>
        Private Const Underlined As Integer = 20992
        Private Const NotUnderlined As Integer = 16912

        Private ReadOnly _box As RichTextBox

        Friend Sub New(ByVal box As RichTextBox)
            _box = box
        End Sub

        ''' <summary>Setting it moves the input position there, with nothing selected.</summary>
        Public Property Start As Integer
            Get
                Return _box.SelectionStart
            End Get
            Set(ByVal value As Integer)
                _box.Select(value, 0)
            End Set
        End Property

        ''' <summary>Counted from the selected text: Mono's SelectionLength adds one for each wrapped line.</summary>
        Public ReadOnly Property Length As Integer
            Get
                Return _box.SelectedText.Length
            End Get
        End Property

        ''' <summary>Setting it replaces the selection (or inserts at the input position).</summary>
        Public Property Text As String
            Get
                Return _box.SelectedText
            End Get
            Set(ByVal value As String)
                _box.SelectedText = value
            End Set
        End Property

        Public Property Bold As Boolean
            Get
                Return CurrentFont().Bold
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Bold, value)
            End Set
        End Property

        Public Property Italic As Boolean
            Get
                Return CurrentFont().Italic
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Italic, value)
            End Set
        End Property

        ''' <summary>20992 when underlined, 16912 when not; setting 20992 underlines, any other value removes it.</summary>
        Public Property Underline As Integer
            Get
                Return If(CurrentFont().Underline, Underlined, NotUnderlined)
            End Get
            Set(ByVal value As Integer)
                SetStyle(FontStyle.Underline, value = Underlined)
            End Set
        End Property

        ''' <summary>
        ''' The font at the selection; a mixed selection gives Nothing, and then the editor's font. So
        ''' does a caret on the empty last line of a loaded RTF file, whose font Mono's RichTextBox
        ''' can't read (it throws).
        ''' </summary>
        Private Function CurrentFont() As Font
            Dim font As Font = Nothing
            Try
                font = _box.SelectionFont
            Catch ex As NullReferenceException
            End Try
            Return If(font, _box.Font)
        End Function

        Private Sub SetStyle(ByVal style As FontStyle, ByVal apply As Boolean)
            Dim font As Font = CurrentFont()
            _box.SelectionFont = New Font(font, If(apply, font.Style Or style, font.Style And Not style))
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' The document editor: a RichTextBox docked Fill inside the control. The keyboard, mouse and
    ''' drag events of the inner box are raised as this control's own.
    ''' </summary>
    <DefaultEvent("Changed")>
    Public Class TextControl
        Inherits Control

        Private ReadOnly _box As New RichTextBox
        Private ReadOnly _targets As New Dictionary(Of String, Integer)
        Private _editMode As EditMode
        Private _buttonBar As ButtonBar
        Private _page As Integer
        Private _pageCount As Integer
        ' Undo and redo keep the text and input position of each change (Mono's own undo of the
        ' RichTextBox loses characters), so formatting is not part of an undo step.
        Private ReadOnly _undo As New List(Of KeyValuePair(Of String, Integer))
        Private ReadOnly _redo As New List(Of KeyValuePair(Of String, Integer))
        Private _shownText As String = String.Empty
        Private _restoring As Boolean

        ''' <summary>Raised after every change of the text.</summary>
        Public Event Changed As EventHandler
        ''' <summary>Raised when the input position or the selection moves.</summary>
        Public Event InputPositionChanged As EventHandler
        ''' <summary>Raised when the page at the input position or the page count changes.</summary>
        Public Event PageChanged As EventHandler
        ''' <summary>Raised when Ctrl+mouse wheel changes the zoom.</summary>
        Public Event Zoomed As EventHandler
        Public Event VScroll As EventHandler
        ''' <summary>Raised when a link to a target inside the document is clicked.</summary>
        Public Event DocumentLinkClicked As EventHandler(Of DocumentLinkEventArgs)
        ' The RichTextBox holds no images, so these are never raised.
        Public Event ImageCreated As EventHandler(Of ImageEventArgs)
        Public Event ImageDeleted As EventHandler(Of ImageEventArgs)
        Public Event ImageClicked As EventHandler(Of ImageEventArgs)
        Public Event ImageSized As EventHandler(Of ImageEventArgs)

        Public Sub New()
            Selection = New Selection(_box)
            HypertextLinks = New HypertextLinkCollection(Me)
            _box.Dock = DockStyle.Fill
            _box.BorderStyle = BorderStyle.None
            _box.AcceptsTab = True
            _box.DetectUrls = False
            Controls.Add(_box)
            AddHandler _box.TextChanged, AddressOf OnBoxTextChanged
            AddHandler _box.SelectionChanged, AddressOf OnBoxSelectionChanged
            AddHandler _box.VScroll, AddressOf OnBoxVScroll
            AddHandler _box.MouseWheel, AddressOf OnBoxMouseWheel
            AddHandler _box.MouseClick, AddressOf OnBoxMouseClick
            AddHandler _box.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler _box.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler _box.MouseUp, Sub(s, e) OnMouseUp(e)
            AddHandler _box.MouseMove, Sub(s, e) OnMouseMove(e)
            AddHandler _box.DragEnter, Sub(s, e) OnDragEnter(e)
            AddHandler _box.DragDrop, Sub(s, e) OnDragDrop(e)
        End Sub

#Region " Properties "

        Public Overrides Property Text As String
            Get
                Return _box.Text
            End Get
            Set(ByVal value As String)
                _box.Text = value
            End Set
        End Property

        Public ReadOnly Property Selection As Selection

        Public ReadOnly Property HypertextLinks As HypertextLinkCollection

        ''' <summary>True when the editor has the keyboard focus.</summary>
        Public Shadows ReadOnly Property Focused As Boolean
            Get
                Return _box.Focused
            End Get
        End Property

        Public Overrides Property AllowDrop As Boolean
            Get
                Return MyBase.AllowDrop
            End Get
            Set(ByVal value As Boolean)
                MyBase.AllowDrop = value
                _box.AllowDrop = value
            End Set
        End Property

        Public Property HideSelection As Boolean
            Get
                Return _box.HideSelection
            End Get
            Set(ByVal value As Boolean)
                _box.HideSelection = value
            End Set
        End Property

        Public Property SelectionBackColor As Color
            Get
                Return _box.SelectionBackColor
            End Get
            Set(ByVal value As Color)
                _box.SelectionBackColor = value
            End Set
        End Property

        Public Property EditMode As EditMode
            Get
                Return _editMode
            End Get
            Set(ByVal value As EditMode)
                _editMode = value
                _box.ReadOnly = (value = EditMode.ReadOnly)
            End Set
        End Property

        Public Property ViewMode As ViewMode

        ''' <summary>Whether the targets of document links are marked (kept; the RichTextBox draws no markers).</summary>
        Public Property DocumentTargetMarkers As Boolean

        Public ReadOnly Property PageMargins As New PageMargins

        ''' <summary>The page size; its height less the top and bottom margins gives the lines per page.</summary>
        Public Property PageSize As New Size(850, 1100)

        Public ReadOnly Property CanCopy As Boolean
            Get
                Return _box.SelectionLength > 0
            End Get
        End Property

        Public ReadOnly Property CanUndo As Boolean
            Get
                Return _undo.Count > 0
            End Get
        End Property

        Public ReadOnly Property CanRedo As Boolean
            Get
                Return _redo.Count > 0
            End Get
        End Property

        ''' <summary>The formatting toolbar bound to this editor, or Nothing.</summary>
        Public Property ButtonBar As ButtonBar
            Get
                Return _buttonBar
            End Get
            Set(ByVal value As ButtonBar)
                If _buttonBar IsNot Nothing Then _buttonBar.Bind(Nothing)
                _buttonBar = value
                If value IsNot Nothing Then value.Bind(Me)
            End Set
        End Property

#End Region

#Region " Editing "

        Public Overloads Sub [Select](ByVal start As Integer, ByVal length As Integer)
            _box.Select(start, length)
        End Sub

        Public Sub SelectAll()
            _box.SelectAll()
        End Sub

        ''' <summary>Deletes the selected text (the Edit menu's Delete).</summary>
        Public Sub Clear()
            _box.SelectedText = ""
        End Sub

        ''' <summary>Starts a new empty document: text, formatting, links, targets and undo are reset.</summary>
        Public Sub ResetContents()
            _box.Clear()
            _box.SelectionFont = Font
            _box.SelectionColor = ForeColor
            ClearUndo()
            HypertextLinks.Items.Clear()
            _targets.Clear()
        End Sub

        Public Sub Cut()
            _box.Cut()
        End Sub

        Public Sub Copy()
            _box.Copy()
        End Sub

        ''' <summary>Pastes the text of the clipboard (as plain text).</summary>
        Public Sub Paste()
            _box.Paste(DataFormats.GetFormat(DataFormats.UnicodeText))
        End Sub

        Public Sub Undo()
            If _undo.Count > 0 Then Restore(_undo, _redo)
        End Sub

        Public Sub Redo()
            If _redo.Count > 0 Then Restore(_redo, _undo)
        End Sub

        Public Sub ClearUndo()
            _undo.Clear()
            _redo.Clear()
            _shownText = _box.Text
        End Sub

        ''' <summary>Selects and returns the position of the first match at or after start, or -1.</summary>
        Public Function Find(ByVal text As String, ByVal start As Integer, ByVal options As FindOptions) As Integer
            Dim all As String = _box.Text
            Dim comparison As StringComparison = If((options And FindOptions.MatchCase) <> 0, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim index As Integer = all.IndexOf(text, start, comparison)
            Do While index >= 0 AndAlso (options And FindOptions.WholeWord) <> 0 AndAlso
                    ((index > 0 AndAlso Char.IsLetterOrDigit(all(index - 1))) OrElse (index + text.Length < all.Length AndAlso Char.IsLetterOrDigit(all(index + text.Length))))
                index = all.IndexOf(text, index + 1, comparison)
            Loop
            If index >= 0 Then _box.Select(index, text.Length)
            Return index
        End Function

        ''' <summary>Takes the last state of one list back into the editor and keeps the current one in the other.</summary>
        Private Sub Restore(ByVal source As List(Of KeyValuePair(Of String, Integer)), ByVal target As List(Of KeyValuePair(Of String, Integer)))
            Dim state As KeyValuePair(Of String, Integer) = source(source.Count - 1)
            source.RemoveAt(source.Count - 1)
            target.Add(New KeyValuePair(Of String, Integer)(_box.Text, _box.SelectionStart))
            _restoring = True
            _box.Text = state.Key
            _restoring = False
            _shownText = state.Key
            _box.Select(Math.Min(state.Value, _box.TextLength), 0)
        End Sub

        ''' <summary>The page count and the page at the input position, from the lines per page.</summary>
        Public Function GetPages() As PageCollection
            Return New PageCollection(PageOf(_box.TextLength), PageOf(_box.SelectionStart))
        End Function

        Friend Sub ScrollToInput()
            _box.ScrollToCaret()
        End Sub

        Private Function PageOf(ByVal charIndex As Integer) As Integer
            Dim usable As Integer = PageSize.Height - PageMargins.Top - PageMargins.Bottom
            Dim linesPerPage As Integer = Math.Max(1, usable \ Math.Max(1, _box.Font.Height))
            Return _box.GetLineFromCharIndex(charIndex) \ linesPerPage + 1
        End Function

#End Region

#Region " Load and save "

        ''' <summary>Loads a file; the links of an HTML or Word document are loaded.</summary>
        Public Overloads Sub Load(ByVal path As String, ByVal type As StreamType)
            Load(path, type, New LoadSettings With {.LoadHypertextLinks = True})
        End Sub

        Public Overloads Sub Load(ByVal path As String, ByVal type As StreamType, ByVal settings As LoadSettings)
            Select Case type
                Case StreamType.PlainText
                    ShowDocument(New DocumentText(File.ReadAllText(path)), settings)
                Case StreamType.RichTextFormat, StreamType.InternalUnicodeFormat
                    ResetContents()
                    _box.LoadFile(path, RichTextBoxStreamType.RichText)
                    DropFinalParagraphMark()
                Case StreamType.HTMLFormat
                    ShowDocument(DocumentFiles.ReadHtml(File.ReadAllText(path)), settings)
                Case StreamType.MSWord, StreamType.WordprocessingML
                    LoadWord(File.ReadAllBytes(path), settings)
                Case Else
                    Throw New NotSupportedException("The editor does not read " & type.ToString() & " files.")
            End Select
        End Sub

        Public Overloads Sub Load(ByVal data As Byte(), ByVal type As BinaryStreamType, ByVal settings As LoadSettings)
            LoadWord(data, settings)
        End Sub

        Public Sub Save(ByVal path As String, ByVal type As StreamType)
            Select Case type
                Case StreamType.PlainText
                    File.WriteAllText(path, _box.Text)
                Case StreamType.RichTextFormat, StreamType.InternalUnicodeFormat, StreamType.MSWord
                    _box.SaveFile(path, RichTextBoxStreamType.RichText)
                Case StreamType.HTMLFormat
                    File.WriteAllText(path, DocumentFiles.WriteHtml(_box.Text))
                Case StreamType.WordprocessingML
                    DocumentFiles.WriteDocx(path, _box.Text)
                Case StreamType.AdobePDF
                    DocumentFiles.WritePdf(path, _box.Text)
            End Select
        End Sub

        ''' <summary>Word content: RTF as written by Save, or a .docx package. Binary .doc is not readable here.</summary>
        Private Sub LoadWord(ByVal data As Byte(), ByVal settings As LoadSettings)
            Dim head As String = System.Text.Encoding.ASCII.GetString(data, 0, Math.Min(5, data.Length))
            If head = "{\rtf" Then
                ResetContents()
                _box.Rtf = System.Text.Encoding.Default.GetString(data)
                DropFinalParagraphMark()
            ElseIf head.StartsWith("PK") Then
                ShowDocument(DocumentFiles.ReadDocx(data), settings)
            Else
                Throw New NotSupportedException("Binary Word documents can't be read; save the document as .docx or RTF.")
            End If
        End Sub

        ''' <summary>
        ''' Mono's RichTextBox reads the \par that closes the last paragraph of an RTF file as one
        ''' more line break; RichEdit on Windows does not. The extra break is removed.
        ''' </summary>
        Private Sub DropFinalParagraphMark()
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso _box.Text.EndsWith(vbLf) Then
                _box.Select(_box.TextLength - 1, 1)
                _box.SelectedText = String.Empty
            End If
            _box.Select(0, 0)
            ClearUndo()
        End Sub

        ''' <summary>Shows a read document, with its links underlined in blue when the settings load them.</summary>
        Private Sub ShowDocument(ByVal doc As DocumentText, ByVal settings As LoadSettings)
            ResetContents()
            _box.Text = doc.Text.ToString().Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf)
            If settings.LoadHypertextLinks Then
                For Each link As HypertextLink In doc.Links
                    link.Owner = Me
                    HypertextLinks.Items.Add(link)
                    _box.Select(link.Start, link.Text.Length)
                    _box.SelectionColor = Color.Blue
                    _box.SelectionFont = New Font(_box.Font, FontStyle.Underline)
                Next
                For Each target As KeyValuePair(Of String, Integer) In doc.Targets
                    _targets(target.Key) = target.Value
                Next
            End If
            _box.Select(0, 0)
            ClearUndo()
        End Sub

#End Region

#Region " Events of the inner box "

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            _box.Focus()
        End Sub

        Private Sub OnBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Not _restoring AndAlso _box.Text <> _shownText Then
                _undo.Add(New KeyValuePair(Of String, Integer)(_shownText, _box.SelectionStart))
                If _undo.Count > 100 Then _undo.RemoveAt(0)
                _redo.Clear()
                _shownText = _box.Text
            End If
            OnTextChanged(e)
            RaiseEvent Changed(Me, e)
            CheckPage()
        End Sub

        Private Sub OnBoxSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent InputPositionChanged(Me, e)
            If _buttonBar IsNot Nothing Then _buttonBar.ShowSelectionState()
            CheckPage()
        End Sub

        Private Sub OnBoxVScroll(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent VScroll(Me, e)
        End Sub

        ''' <summary>Ctrl+wheel zooms in or out by a tenth.</summary>
        Private Sub OnBoxMouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
            If (ModifierKeys And Keys.Control) = 0 Then Return
            _box.ZoomFactor = Math.Max(0.2F, Math.Min(5.0F, _box.ZoomFactor + Math.Sign(e.Delta) * 0.1F))
            RaiseEvent Zoomed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>A click on a link to "#name" raises DocumentLinkClicked with that target.</summary>
        Private Sub OnBoxMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
            OnMouseClick(e)
            Dim link As HypertextLink = HypertextLinks.GetItem()
            If link Is Nothing OrElse Not link.Target.StartsWith("#") Then Return
            Dim position As Integer
            If _targets.TryGetValue(link.Target.Substring(1), position) Then
                Dim target As New DocumentTarget(link.Target.Substring(1), position) With {.Owner = Me}
                RaiseEvent DocumentLinkClicked(Me, New DocumentLinkEventArgs(New DocumentLink(link.Text, link.Start, target) With {.Owner = Me}))
            End If
        End Sub

        Private Sub CheckPage()
            Dim pages As PageCollection = GetPages()
            If pages.Count = _pageCount AndAlso pages.GetItem().Number = _page Then Return
            _pageCount = pages.Count
            _page = pages.GetItem().Number
            RaiseEvent PageChanged(Me, EventArgs.Empty)
        End Sub

#End Region

    End Class

End Namespace
