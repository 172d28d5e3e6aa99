#Region "Imports"

Imports Chant.Shared
Imports Microsoft.Win32

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security

Imports TXTextControl

Imports App.Resources2

#End Region

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Public Fields"

    ''' <summary>
    ''' Set True together with start = False in OnSpeechFinished, just before the next chunk or a
    ''' read from the previous mark begins.
    ''' </summary>
    Private _isIdle As Boolean

    ''' <summary>
    ''' Read only when a reading ends aborted: it is passed to ResetAfterSpeak before the voices are
    ''' reinitialized.
    ''' </summary>
    Private _autoSpeak As Boolean

    ''' <summary>
    ''' BeginSpeaking sets this True once PrepareSpeechText accepts the text. OnSpeechFinished moves
    ''' to the next chunk, or starts the read-from-previous thread, only while it is True.
    ''' </summary>
    Public speak As Boolean

    ''' <summary>
    ''' When True, OnSpeechFinished stops chaining chunks and takes the reset path that ends by
    ''' calling InitializeVoices.
    ''' </summary>
    Private _aborted As Boolean

    ''' <summary>
    ''' When set at the end of a chunk, OnSpeechFinished first tries _ReadFromPrevious while a
    ''' selection is being spoken. Otherwise it clears this flag and starts a background thread, so
    ''' that thread starts once per request.
    ''' </summary>
    Private _threadStartPending As Boolean

    ''' <summary>
    ''' Set True only after a reading finishes normally, that is, neither aborted nor after the last
    ''' chunk of an aborted run.
    ''' </summary>
    Private _pendingDialogOpen As Boolean

    ''' <summary>
    ''' Cleared by ResetSpeakingState on both of its paths.
    ''' </summary>
    Private _continueRemindingTimer As Boolean

    ''' <summary>
    ''' SetFileDialogOpacity changes this dialog only when it exists and is visible.
    ''' </summary>
    Private _addDialogWindow As FileAddDialog

    ''' <summary>
    ''' Passed to SpeakNextChunk each time another chunk remains.
    ''' </summary>
    Private TextUpToSelection As String

    ''' <summary>
    ''' While False, and the reading is neither aborted nor stopped, OnSpeechFinished continues with
    ''' the next chunk. It becomes True once the reading winds up.
    ''' </summary>
    Private IsLastChunk As Boolean

    ''' <summary>
    ''' Holds speech chunks list
    ''' </summary>
    Private SpeechChunks As List(Of PageEntry)

    ''' <summary>
    ''' Advanced by the Size of the chunk just spoken whenever selection reading moves on to the
    ''' next entry of SpeechChunks.
    ''' </summary>
    Private _selectionChunkOffset As Integer

    ''' <summary>
    ''' Holds current opened file item
    ''' </summary>
    Private _currentListItem As ListViewItem

    ''' <summary>
    ''' Set around the programmatic selection in SelectOpenedFile.
    ''' </summary>
    Private _isSelectionChanging As Boolean

    ''' <summary>
    ''' BeginSpeaking calls StartSpeaking while this is False and TogglePause once it is True.
    ''' OnSpeechFinished clears it before each follow-on chunk so that chunk starts fresh.
    ''' OpenMediaFile asks the user before playing if it is set.
    ''' </summary>
    Public start As Boolean

    ''' <summary>
    ''' Holds the reading state:
    ''' 1 if it is reading
    ''' -1 if it is on pause
    ''' 0 if it is in stopped state
    ''' </summary>
    Public pause As Integer

    ''' <summary>
    ''' licensor
    ''' </summary>
    Public textSpeakerLicensor As TSLicensor.Licensor

    ''' <summary>
    ''' Set just before BeginSpeaking marshals itself to the UI thread. The marshalled call reads it
    ''' and clears it, and so skips the CanUseFeature check.
    ''' </summary>
    Private _pendingVoiceRefresh As Boolean

    ''' <summary>
    ''' Set True while successive selection chunks are spoken, and reset to False when selection
    ''' reading ends.
    ''' </summary>
    Private IsNextSelectionChunk As Boolean

    ''' <summary>
    ''' When True at the end of the last chunk, OnSpeechFinished keeps advancing SelectedChunkIndex
    ''' through SpeechChunks instead of finishing.
    ''' </summary>
    Private IsSpeakingSelection As Boolean

    ''' <summary>
    ''' Holds current speech chunk index
    ''' </summary>
    Private SelectedChunkIndex As Integer

    ''' <summary>
    ''' Set immediately before RemovePlaceholderAndSelectFirst selects item 0, so the flag is
    ''' already in place when the selection changes.
    ''' </summary>
    Private _skipPausedSwitchCheck As Boolean

#End Region

    ''' <summary>
    ''' Starts speaking the editor text, or toggles pause when already started.
    ''' </summary>
    Private Sub BeginSpeaking()
        ' When called from a worker thread, the flag is raised first so that the UI-thread call
        ' below treats the request as already approved.
        If Me.InvokeRequired Then
            Me._pendingVoiceRefresh = True
            Me.Invoke(New RefreshSpeakDelegate(AddressOf BeginSpeaking))
            Return
        End If

        ' With no installed voices there is nothing to speak with, so only a warning is shown.
        If (Me.cboSpeakingVoice.Items.Count = 0) Then
            Me.ShowNoVoicesWarning()
            Return
        End If

        Dim editorText As String
        ' The flag is copied and cleared before any early return, so a refused call never leaves
        ' it set for a later, unrelated call.
        Dim pendingRefresh As Boolean = Me._pendingVoiceRefresh
        Me._pendingVoiceRefresh = False
        editorText = Me.txControlEditor.Text

        ' The text must pass IsTextValid before anything else is checked or any state changes.
        If (Not Me.IsTextValid(editorText, ResourceStrings.StringLookup.EGVhfeBke9(22364))) Then
            Return
        End If

        If (Not pendingRefresh AndAlso Not Me.CanUseFeature()) Then
            Return
        End If

        ' When StopSpeakHotKey returns True, this call is fully handled and reading neither starts
        ' nor toggles.
        If (Me.StopSpeakHotKey(ResourceStrings.StringLookup.EGVhfeBke9(22378))) Then
            Return
        End If

        ' Only accepted text marks the form as speaking. A second call while start is True pauses
        ' or resumes instead of restarting.
        If (Me.start OrElse Me.SpeakFromPosition(0)) Then
            Me.speak = True
            If (Not Me.start) Then
                Me.StartSpeaking()
            Else
                Me.TogglePause()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The argument selects the pitch range: 7 gives -30 to 30 and any other value 56 to 225.
    ''' Volume is always 0 to 100 and speed -10 to 10. A saved value outside its range is replaced
    ''' by the midpoint. For pitch 0 against 56..225, (225 + 56) / 2 = 140.5, which CInt rounds to
    ''' the even 140.
    ''' </summary>
    Private Sub RestoreSpeechSliders(ByVal engineInUse As Integer)
        Try
            If engineInUse = 7 Then
                ' FESTIVAL only handles values between -10 and 10
                Me.TrackBarVolume.Maximum = 100
                Me.TrackBarVolume.Minimum = 0

                Me.TrackBarSpeed.Maximum = 10
                Me.TrackBarSpeed.Minimum = -10

                Me.TrackBarPitch.Maximum = 30
                Me.TrackBarPitch.Minimum = -30

            Else

                ' DECTalk only handles values between 56 and 225
                Me.TrackBarVolume.Maximum = 100
                Me.TrackBarVolume.Minimum = 0

                Me.TrackBarSpeed.Maximum = 10
                Me.TrackBarSpeed.Minimum = -10

                Me.TrackBarPitch.Maximum = 225
                Me.TrackBarPitch.Minimum = 56
            End If


            ' Values exactly on a bound are kept. Only values strictly outside the range fall back
            ' to the midpoint. For volume this is (100 + 0) / 2 = 50.
            If (Me.settings.volume > Me.TrackBarVolume.Maximum OrElse Me.settings.volume < Me.TrackBarVolume.Minimum) Then
                Me.TrackBarVolume.Value = CInt((Me.TrackBarVolume.Maximum + Me.TrackBarVolume.Minimum) / 2)
            Else
                Me.TrackBarVolume.Value = Me.settings.volume
            End If

            If (Me.settings.speed > Me.TrackBarSpeed.Maximum OrElse Me.settings.speed < Me.TrackBarSpeed.Minimum) Then
                Me.TrackBarSpeed.Value = CInt((Me.TrackBarSpeed.Maximum + Me.TrackBarSpeed.Minimum) / 2)
            Else
                Me.TrackBarSpeed.Value = Me.settings.speed
            End If

            If (Me.settings.pitch > Me.TrackBarPitch.Maximum OrElse Me.settings.pitch < Me.TrackBarPitch.Minimum) Then
                Me.TrackBarPitch.Value = CInt((Me.TrackBarPitch.Maximum + Me.TrackBarPitch.Minimum) / 2)
            Else
                Me.TrackBarPitch.Value = Me.settings.pitch
            End If
        Finally
            ' Runs even when an exception is thrown, so the settings always end up holding
            ' whatever the sliders show.
            Me.settings.volume = Me.TrackBarVolume.Value
            Me.settings.pitch = Me.TrackBarPitch.Value
            Me.settings.speed = Me.TrackBarSpeed.Value
        End Try



    End Sub

    ''' <summary>
    ''' Checks if a voice with given name exists in the list of spoken voices.
    ''' </summary>
    ''' <returns>boolean</returns>
    Private Function VoiceExists(ByVal voiceName As String) As Boolean
        ' The comparison is case-sensitive. An empty voice list returns False.
        For i As Integer = 0 To Me.cboSpeakingVoice.Items.Count - 1
            If String.Equals(Me.cboSpeakingVoice.Items(i).Text, voiceName, StringComparison.InvariantCulture) Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Updates the voice controls to show the selected voice.
    ''' </summary>
    Private Sub LoadVoiceSettings()

        ' Re-enters itself on the UI thread through Invoke, because it changes the combo box and
        ' the sliders.
        If Me.InvokeRequired Then
            Me.Invoke(New ExitHandler(AddressOf LoadVoiceSettings))
        Else
            ' Spoken Voices
            If (VoiceExists(Me.settings.voice)) Then
                Me.cboSpeakingVoice.SelectedItem = Me.settings.voice
            Else
                If (Me.cboSpeakingVoice.Items.Count > 0) Then
                    Me.cboSpeakingVoice.SelectedIndex = 0
                    Me.settings.voice = Me.cboSpeakingVoice.SelectedItem.ToString
                End If
                Me.pronunciationEditorList = Me.GetCurrentVoicePronunciationList
            End If


            Try
                ' The engine's number property 12 is compared with 7 to pick the same slider
                ' ranges used by RestoreSpeechSliders. Out-of-range settings again fall back to
                ' the midpoint.
                If (synth.GetNumberProperty(ChantNumberProperty.EngineInUse) = 7) Then
                    ' FESTIVAL only handles values between -10 and 10
                    Me.TrackBarVolume.Maximum = 100
                    Me.TrackBarVolume.Minimum = 0

                    Me.TrackBarSpeed.Maximum = 10
                    Me.TrackBarSpeed.Minimum = -10

                    Me.TrackBarPitch.Maximum = 30
                    Me.TrackBarPitch.Minimum = -30

                Else
                    ' DECTalk only handles values between 56 and 225
                    Me.TrackBarVolume.Maximum = 100
                    Me.TrackBarVolume.Minimum = 0

                    Me.TrackBarSpeed.Maximum = 10
                    Me.TrackBarSpeed.Minimum = -10

                    Me.TrackBarPitch.Maximum = 225
                    Me.TrackBarPitch.Minimum = 56
                End If


                If (Me.settings.volume > Me.TrackBarVolume.Maximum OrElse Me.settings.volume < Me.TrackBarVolume.Minimum) Then
                    Me.TrackBarVolume.Value = CInt((Me.TrackBarVolume.Maximum + Me.TrackBarVolume.Minimum) / 2)
                Else
                    Me.TrackBarVolume.Value = Me.settings.volume
                End If

                If (Me.settings.speed > Me.TrackBarSpeed.Maximum OrElse Me.settings.speed < Me.TrackBarSpeed.Minimum) Then
                    Me.TrackBarSpeed.Value = CInt((Me.TrackBarSpeed.Maximum + Me.TrackBarSpeed.Minimum) / 2)
                Else
                    Me.TrackBarSpeed.Value = Me.settings.speed
                End If

                If (Me.settings.pitch > Me.TrackBarPitch.Maximum OrElse Me.settings.pitch < Me.TrackBarPitch.Minimum) Then
                    Me.TrackBarPitch.Value = CInt((Me.TrackBarPitch.Maximum + Me.TrackBarPitch.Minimum) / 2)
                Else
                    Me.TrackBarPitch.Value = Me.settings.pitch
                End If
            Finally
                ' Runs even if reading the voice property throws, so the settings are rewritten
                ' from the sliders whatever range they currently have.
                Me.settings.volume = Me.TrackBarVolume.Value
                Me.settings.pitch = Me.TrackBarPitch.Value
                Me.settings.speed = Me.TrackBarSpeed.Value
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Makes the given item the active item in opened files list.
    ''' </summary>
    ''' <param name="index"></param>
    Private Sub _SetSelectedOpenedFileItem(ByVal index As Integer)
        ' Makes the item current and builds the status bar text from sub-items 1 to 3, each with
        ' its own label, for example "label: a - label: b - label: c". Sub-item 4 is appended only
        ' when it exists and has text.
        Me._currentListItem = Me.lvwOpenedFileList.Items(index)
        Dim statusText As String = Strings2.Message129() & ": " & Me._currentListItem.SubItems(1).Text & " - " _
            & Strings2.Message189() & ": " & Me._currentListItem.SubItems(2).Text & " - " _
            & Strings2.Message170() & ": " & Me._currentListItem.SubItems(3).Text

        If (Not IsNothing(Me._currentListItem.SubItems(4)) AndAlso Not String.IsNullOrEmpty(Me._currentListItem.SubItems(4).Text)) Then
            statusText = statusText & " - " & Strings2.Message108() & ": " & Me._currentListItem.SubItems(4).Text
        End If
        Me.ToolStripStatusFileOpen.Text = statusText
    End Sub

    ''' <summary>
    ''' Shows the item of the current file in bold in the opened files list.
    ''' </summary>
    Private Sub HighlightOpenedFile(Optional ByVal fileKey As String = "")
        ' First clears the bold font. With no key, or with a key not in the list, every bold item
        ' is reset. Otherwise only the keyed item is reset. Any exception ends the method
        ' silently.
        Try
            If (String.IsNullOrEmpty(fileKey) Or Not Me.lvwOpenedFileList.Items.ContainsKey(fileKey)) Then
                For i As Integer = 0 To Me.lvwOpenedFileList.Items.Count - 1
                    If (Me.lvwOpenedFileList.Items(i).Font.Equals(New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Bold))) Then
                        Me.lvwOpenedFileList.Items(i).Font = New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Regular)
                    End If
                Next
            ElseIf (Me.lvwOpenedFileList.Items.ContainsKey(fileKey)) Then
                Dim keyIndex As Integer = Me.lvwOpenedFileList.Items.IndexOfKey(fileKey)
                If (Me.lvwOpenedFileList.Items(keyIndex).Font.Equals(New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Bold))) Then
                    Me.lvwOpenedFileList.Items(keyIndex).Font = New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Regular)
                End If
            End If

            ' The item to bold is the one whose stored SourceFile equals _currentFilePath, or the
            ' placeholder value when no path is set. If nothing matches, index 0 is used.
            If (Me.lvwOpenedFileList.SelectedItems.Count > 0) Then
                Dim selectedIndex As Integer = 0
                Dim itemData As DataStore
                If (String.IsNullOrEmpty(Me._currentFilePath)) Then
                    For i As Integer = 0 To Me.lvwOpenedFileList.Items.Count - 1
                        itemData = CType(Me.lvwOpenedFileList.Items(i).Tag, DataStore)
                        If (itemData.SourceFile.Equals(ResourceStrings.StringLookup.EGVhfeBke9(22474))) Then
                            selectedIndex = i
                            Exit For
                        End If
                    Next
                Else
                    For i As Integer = 0 To Me.lvwOpenedFileList.Items.Count - 1
                        itemData = CType(Me.lvwOpenedFileList.Items(i).Tag, DataStore)
                        If (itemData.SourceFile.Equals(Me._currentFilePath)) Then
                            selectedIndex = i
                            Exit For
                        End If
                    Next
                End If
                Me._SetSelectedOpenedFileItem(selectedIndex)
                Me.lvwOpenedFileList.Items(selectedIndex).Font = New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Bold)
            End If
            Me.lvwOpenedFileList.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Selects the given item in the opened files list and shows it in bold.
    ''' </summary>
    Private Sub SelectOpenedFile(ByVal previousKey As String, ByVal fileKey As String)
        ' Clears the bold font the same way HighlightOpenedFile does, using previousKey. When
        ' something is selected, it then selects and bolds the item with fileKey. A fileKey that
        ' is not in the list gives index -1, so the item access throws and the catch ends the
        ' method before any item is bolded.
        Try
            If (String.IsNullOrEmpty(previousKey) Or Not Me.lvwOpenedFileList.Items.ContainsKey(previousKey)) Then
                For i As Integer = 0 To Me.lvwOpenedFileList.Items.Count - 1
                    If (Me.lvwOpenedFileList.Items(i).Font.Equals(New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Bold))) Then
                        Me.lvwOpenedFileList.Items(i).Font = New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Regular)
                    End If
                Next
            ElseIf (Me.lvwOpenedFileList.Items.ContainsKey(previousKey)) Then
                Dim previousIndex As Integer = Me.lvwOpenedFileList.Items.IndexOfKey(previousKey)
                If (Me.lvwOpenedFileList.Items(previousIndex).Font.Equals(New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Bold))) Then
                    Me.lvwOpenedFileList.Items(previousIndex).Font = New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Regular)
                End If
            End If

            If (Me.lvwOpenedFileList.SelectedItems.Count > 0) Then
                Dim index As Integer = Me.lvwOpenedFileList.Items.IndexOfKey(fileKey)
                Me._SetSelectedOpenedFileItem(index)
                Me._isSelectionChanging = True
                Me.lvwOpenedFileList.Items(index).Selected = True
                Me._isSelectionChanging = True
                Me.lvwOpenedFileList.SelectedItems(0).Font = New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Bold)
            End If
            Me.lvwOpenedFileList.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called through Invoke from UpdateListItemData, so the Tag is always written on the UI
    ''' thread.
    ''' </summary>
    Private Sub SetItemData(ByVal index As Integer, ByVal data As DataStore)
        Me.lvwOpenedFileList.Items(index).Tag = data
    End Sub

    ''' <summary>
    ''' Removes the placeholder item when it is not the active item.
    ''' </summary>
    Private Sub RemoveInactivePlaceholder()
        ' Acts only when the placeholder is not the sole item. A bold placeholder is the active
        ' item and is kept.
        If (Me.lvwOpenedFileList.Items.ContainsKey(ResourceStrings.StringLookup.EGVhfeBke9(22474)) And Me.lvwOpenedFileList.Items.Count > 1) Then
            Dim index As Integer = Me.lvwOpenedFileList.Items.IndexOfKey(ResourceStrings.StringLookup.EGVhfeBke9(22474))
            If (Not Me.lvwOpenedFileList.Items(index).Font.Equals(New Font(ResourceStrings.StringLookup.EGVhfeBke9(22430), 10.0F, FontStyle.Bold))) Then
                Me.lvwOpenedFileList.Items.RemoveByKey(ResourceStrings.StringLookup.EGVhfeBke9(22474))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the placeholder item and selects the first item.
    ''' </summary>
    Private Sub RemovePlaceholderAndSelectFirst()
        ' Unlike RemoveInactivePlaceholder, this removes the placeholder even when it is bold, and
        ' then hands the selection to the first remaining item.
        If (Me.lvwOpenedFileList.Items.ContainsKey(ResourceStrings.StringLookup.EGVhfeBke9(22474)) And Me.lvwOpenedFileList.Items.Count > 1) Then
            Me.lvwOpenedFileList.Items.RemoveByKey(ResourceStrings.StringLookup.EGVhfeBke9(22474))
            Me._skipPausedSwitchCheck = True
            Me.lvwOpenedFileList.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Updates the data stored with the current item of the opened files list.
    ''' </summary>
    Private Sub UpdateListItemData(ByVal status As ConvertStatus, Optional ByVal sourceFile As String = "", Optional ByVal convertedFile As String = "", Optional ByVal isCloned As Boolean = False, Optional ByVal hasError As Boolean = False, Optional ByVal content As Byte() = Nothing, Optional ByVal fileList As List(Of String) = Nothing)
        ' Can run off the UI thread: the selected item (else the one shown) is read and written back
        ' through Invoke. Without one (Nothing item or index -1), nothing changes. Opened stores the
        ' source path. Split replaces FileList with fileList. Converted stores the output path and
        ' drops FileList. Any other status writes the data back unchanged.
        Dim index As Integer
        Dim entry As ListItemEntry
        index = -1
        entry = CType(Me.Invoke(New ItemLookup(AddressOf GetSelectedListItem)), ListItemEntry)
        index = entry.Index
        If (Not IsNothing(entry.Item) And Not (index = -1)) Then
            Dim itemData As DataStore = CType(entry.Item.Tag, DataStore)
            Select Case status
                Case ConvertStatus.Opened
                    itemData.SourceFile = sourceFile
                Case ConvertStatus.Split
                    ' Split needs a list to fill. A fileList of Nothing would make AddRange throw.
                    If (itemData.FileList Is Nothing) Then
                        itemData.FileList = New List(Of String)
                    End If
                    itemData.FileList.Clear()
                    itemData.FileList.AddRange(fileList)
                Case ConvertStatus.Converted
                    itemData.ConvertedFile = convertedFile
                    If (itemData.FileList IsNot Nothing) Then
                        itemData.FileList.Clear()
                        itemData.FileList = Nothing
                    End If
            End Select
            Me.Invoke(New SetItemDataCallback(AddressOf SetItemData), index, itemData)
        End If
    End Sub

    ''' <summary>
    ''' Sets the text selection in the text editor back to the beginning.
    ''' </summary>
    Private Sub FocusEditorAtStart()
        ' Select(0, 0) leaves an empty selection with the caret at the very start of the text.
        ' Errors, for example when the editor cannot take focus, are ignored.
        Try
            Me.txControlEditor.Focus()
            Me.txControlEditor.Select(0, 0)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens a Media Player to play the selected Silence file
    ''' </summary>
    ''' <param name="filePath"></param>
    Private Sub OpenMediaFile(ByVal filePath As String)
        ' While reading or paused, the user must agree to stop. After StopConversion the method
        ' calls itself again, so the state is checked once more before the player opens.
        If (Me.start Or Me.pause = 1) Then
            If (Me.ShowMessageBox(Strings2.Message107(), Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No) Then
                Return
            End If

            ' Then stop the reading
            Me.StopConversion(False)
            OpenMediaFile(filePath)
            Return
        End If

        ' The player is modal. A missing file only produces a warning that includes its path.
        If (File.Exists(filePath)) Then
            Dim MP As New Media_Player(filePath)
            Call MP.ShowDialog(Me)
            MP.Dispose()
        Else
            Me.ShowMessageBox(Strings2.Message131() & vbCrLf & filePath & vbCrLf & Strings2.Message128(), Strings2.Message104(), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub
    ''' <summary>
    ''' Runs the end of speech handling on the UI thread.
    ''' </summary>
    Private Sub ScheduleFinish()
        ' Invoke blocks the calling thread until OnSpeechFinished has finished on the UI thread.
        Me.Invoke(New RefreshSpeakDelegate(AddressOf OnSpeechFinished))
    End Sub

    ''' <summary>
    ''' Continues with the next chunk or finishes the reading.
    ''' </summary>
    Private Sub OnSpeechFinished()
        ' There are three outcomes: speak the next chunk, continue a selection chunk by chunk or
        ' from the previous mark, or wind the reading down.
        If (Not Me.IsLastChunk And Not Me._aborted And Not Me.stopped) Then
            If (Me.speak) Then
                Me._isIdle = True
                Me.start = False
                SpeakNextChunk(Me.TextUpToSelection)
            End If
        Else
            If (Me.IsSpeakingSelection AndAlso Not Me.stopped AndAlso Not Me._aborted) Then
                Me.IsNextSelectionChunk = True
                Me._isIdle = True
                Me.start = False
                ' If _ReadFromPrevious returns True, selection reading stops here with its flags
                ' still set.
                If (Me._threadStartPending) Then
                    If (Me._ReadFromPrevious()) Then
                        Return
                    End If
                End If
                ' Worked example: with three chunks and SelectedChunkIndex at 0, the index becomes
                ' 1. Since 3 > 1, _selectionChunkOffset grows by the Size of chunk 0 and chunk 1 is
                ' spoken. After chunk 2 the index becomes 3, which is not below the count, so the
                ' code falls through to cleanup.
                Me.SelectedChunkIndex = Me.SelectedChunkIndex + 1
                If (Me.SpeechChunks.Count > Me.SelectedChunkIndex) Then
                    Me._selectionChunkOffset = Me._selectionChunkOffset + Me.SpeechChunks(Me.SelectedChunkIndex - 1).Size
                    Me.SpeakChunk()
                    Return
                End If
            End If

            Me.IsSpeakingSelection = False
            Me.IsNextSelectionChunk = False

            ' The flag is cleared before the thread starts, so a later finish does not start it a
            ' second time. The thread is STA and a background thread, so it does not keep the
            ' process alive on exit.
            If ((Not Me._aborted And Not Me.stopped) And Me._threadStartPending) Then
                Me._threadStartPending = False
                If (Me.speak) Then
                    Me._isIdle = True
                    Me.start = False
                    Dim GotPreviousMarkThread As New System.Threading.Thread(AddressOf _ReadFromPreviousHelper)
                    GotPreviousMarkThread.Name = "Read from Previous"
                    Call GotPreviousMarkThread.SetApartmentState(System.Threading.ApartmentState.STA)
                    GotPreviousMarkThread.IsBackground = True
                    GotPreviousMarkThread.Start()
                    Return
                End If
            End If

            ' From here the reading is over. An aborted run reinitializes the voices. A normal
            ' finish resets the speaking state and re-enables the status settings panel.
            Me.IsLastChunk = True
            Me.ShowPlayControls()
            If (Me._aborted) Then
                If (Me._autoSpeak) Then
                    Me.ResetAfterSpeak(True)
                    Me.InitializeVoices()
                Else
                    Me.ResetAfterSpeak(False)
                    Me.InitializeVoices()
                End If
            Else
                Me.ResetAfterSpeak(False)
                Me.ResetSpeakingState()
                Me._pendingDialogOpen = True
                Me.pnlStatusSettings.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' The short path runs when not initializing or when the licensor reports registration, and it
    ''' only clears flags. On the long path any other open form stops the method before anything is
    ''' cleared, except when the only other form is named NotificationDlg.
    ''' </summary>
    Private Sub ResetSpeakingState()
        If (Not Me._isInitializing Or Me.textSpeakerLicensor.IsRegistered()) Then
            If (Me._continueRemindingTimer) Then
                Me._continueRemindingTimer = False
            End If
            Me._isInitializing = False
            Me.stopped = False
            Return
        End If

        If (My.Application.OpenForms.Count > 1) Then
            If (My.Application.OpenForms.Count <> 2 OrElse Not My.Application.OpenForms(1).Name.Equals("NotificationDlg")) Then
                Return
            End If
        End If

        Me.RestoreMinimizedWindow()

        If (Me._continueRemindingTimer) Then
            Me._continueRemindingTimer = False
        End If
        Me._isInitializing = False

        ' The unactivated timer starts only when the reading was not stopped by the user and the
        ' session is not the premium version.
        If (Not Me.stopped And Not AppState.SpeechSession.IsPremiumVersion) Then
            Me.UnactivatedTimer.Enabled = True
        End If
        Me.stopped = False
    End Sub

    ''' <summary>
    ''' Sets opacity impacted the opacity of different forms
    ''' </summary>
    ''' <param name="opacity"></param>
    Private Sub SetFileDialogOpacity(ByVal opacity As Double)
        ' Applies the opacity only while the add-file dialog exists and is shown. Errors are
        ' ignored.
        Try

            If Not IsNothing(Me._addDialogWindow) AndAlso Me._addDialogWindow.Visible Then
                Me._addDialogWindow.Opacity = opacity
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
