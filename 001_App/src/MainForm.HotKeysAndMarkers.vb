Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Fields"

#Region "Private"

    ''' <summary>
    ''' Hotkeys that could not be registered
    ''' </summary>
    Private _hotKeyConflicts As IDictionary(Of Integer, Integer)

#End Region

#Region "Public"

    ''' <summary>
    ''' Registriert die globalen Tastenkombinationen
    ''' </summary>
    Public hook As KeyboardHook

#Region "Hotkeys"

#End Region

#End Region

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Apply Translation to a menu item and its sub items
    ''' </summary>
    Private Sub ApplyMenuResources(ByVal item As System.Windows.Forms.ToolStripItem, ByVal res As System.ComponentModel.ComponentResourceManager, ByVal culture As System.Globalization.CultureInfo)
        ' Resources are looked up by the item's Name, so the Name must match a key in the resource
        ' set; this call runs for every item, including ones without sub items.
        res.ApplyResources(item, item.Name, culture)
        ' Only a ToolStripMenuItem has its DropDownItems walked; buttons, labels and separators
        ' get their own resources applied and stop here.
        If TypeOf item Is System.Windows.Forms.ToolStripMenuItem Then
            Dim menuItem As System.Windows.Forms.ToolStripMenuItem
            menuItem = CType(item, System.Windows.Forms.ToolStripMenuItem)
            For Each subitem As System.Windows.Forms.ToolStripItem In menuItem.DropDownItems
                ' Recursion follows the menu tree, so every nesting level is translated with the
                ' same resource manager and culture.
                ApplyMenuResources(subitem, res, culture)
            Next subitem
        End If
    End Sub

    ''' <summary>
    ''' Apply Translation to a split button and its sub items
    ''' </summary>
    Private Sub ApplySplitButtonResources(ByVal item As System.Windows.Forms.ToolStripItem, ByVal res As System.ComponentModel.ComponentResourceManager, ByVal culture As System.Globalization.CultureInfo)
        ' The split button itself is translated first, then its drop-down entries.
        res.ApplyResources(item, item.Name, culture)
        If TypeOf item Is System.Windows.Forms.ToolStripSplitButton Then
            Dim splitButton As System.Windows.Forms.ToolStripSplitButton
            splitButton = CType(item, System.Windows.Forms.ToolStripSplitButton)
            ' The loop variable is typed ToolStripMenuItem, so each drop-down entry is cast to it
            ' and the drop-down is expected to hold menu items; each one goes to
            ' ApplyMenuResources so deeper levels are translated too.
            For Each subitem As System.Windows.Forms.ToolStripMenuItem In splitButton.DropDownItems
                ApplyMenuResources(subitem, res, culture)
            Next subitem
        End If
    End Sub

    ''' <summary>
    ''' Checks whether the key is a function key
    ''' </summary>
    Private Function IsFunctionKey(ByVal key As System.Windows.Forms.Keys) As Boolean

        ' The negated chain is true only when the key equals one of F1 to F12. A value that
        ' carries modifier bits, such as F5 combined with Control, returns False, and so does F13
        ' or above.
        If Not (key <> Keys.F1 AndAlso
            key <> Keys.F2 AndAlso
            key <> Keys.F3 AndAlso
            key <> Keys.F4 AndAlso
            key <> Keys.F5 AndAlso
            key <> Keys.F6 AndAlso
            key <> Keys.F7 AndAlso
            key <> Keys.F8 AndAlso
            key <> Keys.F9 AndAlso
            key <> Keys.F10 AndAlso
            key <> Keys.F11 AndAlso
            key <> Keys.F12) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Sets the default hotkeys if no settings file exists
    ''' </summary>
    Private Function LoadHotKeys() As Boolean

        ' Defaults are chosen only when no settings file exists at _defaultXmlPath; otherwise
        ' nothing is touched and the method returns False.
        If Not IO.File.Exists(_defaultXmlPath) Then

            Try
                ' First choice is the default modifiers with the default keys. TryRegisterHotKeys
                ' registers dialog, pause and stop in that order and succeeds only if all three
                ' do.
                If TryRegisterHotKeys(AppState.SpeechSession.DefaultDialogModifier, AppState.SpeechSession.DefaultDialogKey, AppState.SpeechSession.DefaultPauseModifier, AppState.SpeechSession.DefaultPauseKey, AppState.SpeechSession.DefaultStopModifier, AppState.SpeechSession.DefaultStopKey) Then

                    donotShowDlgHotKey = AppState.SpeechSession.DefaultDialogKey
                    donotShowDlgHotModifier = AppState.SpeechSession.DefaultDialogModifier

                    pauseHotKey = AppState.SpeechSession.DefaultPauseKey
                    pauseHotModifier = AppState.SpeechSession.DefaultPauseModifier

                    stopHotKey = AppState.SpeechSession.DefaultStopKey
                    stopHotModifier = AppState.SpeechSession.DefaultStopModifier

                    settings.disableHotKeys = False

                    ' Exit Try skips the fallbacks but still runs the Finally block, which copies
                    ' the chosen combinations into settings.
                    Exit Try
                End If

                ' Second choice keeps the same three keys and swaps in the alternate modifiers for
                ' all three at once.
                If TryRegisterHotKeys(AppState.SpeechSession.AlternateDialogModifier, AppState.SpeechSession.DefaultDialogKey, AppState.SpeechSession.AlternatePauseModifier, AppState.SpeechSession.DefaultPauseKey, AppState.SpeechSession.AlternateStopModifier, AppState.SpeechSession.DefaultStopKey) Then

                    donotShowDlgHotKey = AppState.SpeechSession.DefaultDialogKey
                    donotShowDlgHotModifier = AppState.SpeechSession.AlternateDialogModifier

                    pauseHotKey = AppState.SpeechSession.DefaultPauseKey
                    pauseHotModifier = AppState.SpeechSession.AlternatePauseModifier

                    stopHotKey = AppState.SpeechSession.DefaultStopKey
                    stopHotModifier = AppState.SpeechSession.AlternateStopModifier

                    settings.disableHotKeys = False

                    Exit Try
                End If

                ' Both sets failed, so the fields fall back to the default combinations and
                ' settings still gets values, but disableHotKeys is set so
                ' RegisterConfiguredHotKeys will not register them.
                donotShowDlgHotKey = AppState.SpeechSession.DefaultDialogKey
                donotShowDlgHotModifier = AppState.SpeechSession.DefaultDialogModifier

                pauseHotKey = AppState.SpeechSession.DefaultPauseKey
                pauseHotModifier = AppState.SpeechSession.DefaultPauseModifier

                stopHotKey = AppState.SpeechSession.DefaultStopKey
                stopHotModifier = AppState.SpeechSession.DefaultStopModifier

                settings.disableHotKeys = True
            Catch e As Exception

            Finally
                ' Runs on every path, including a swallowed exception; if the exception came
                ' before any assignment, the fields keep the values they held before and those are
                ' written to settings.
                settings.donotShowDlgHotKey = donotShowDlgHotKey
                settings.donotShowDlgHotModifier = donotShowDlgHotModifier

                settings.pauseHotKey = pauseHotKey
                settings.pauseHotModifier = pauseHotModifier

                settings.stopHotKey = stopHotKey
                settings.stopHotModifier = stopHotModifier

            End Try
            ' True means defaults were written to settings, whichever of the three outcomes
            ' applied.
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Registers the three hotkeys, or none of them if one fails
    ''' </summary>
    Private Function TryRegisterHotKeys(ByVal dialogModifier As Settings.Settings.ModifierKeys, ByVal dialogKey As System.Windows.Forms.Keys, ByVal pauseModifier As Settings.Settings.ModifierKeys, ByVal pauseKey As System.Windows.Forms.Keys, ByVal stopModifier As Settings.Settings.ModifierKeys, ByVal stopKey As System.Windows.Forms.Keys) As Boolean

        Try
            ' A failed registration surfaces as an exception from hook.RegisterHotKey, and the
            ' first failing call skips the ones after it.
            hook.RegisterHotKey(dialogModifier, dialogKey)
            hook.RegisterHotKey(pauseModifier, pauseKey)
            hook.RegisterHotKey(stopModifier, stopKey)
            Return True
        Catch e As Exception
            ' After any failure hook.UnregisterHotKey is called and False is returned, so
            ' LoadHotKeys moves on to its next modifier set.
            hook.UnregisterHotKey()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Check if the hotkey is already defined for other actions
    ''' </summary>
    Private Sub RegisterConfiguredHotKeys()

        Dim current As Settings.Settings.ModifierKeys = 0
        Dim currentKey As Keys = Keys.None

        current = settings.donotShowDlgHotModifier
        currentKey = settings.donotShowDlgHotKey

        ' A hotkey with no modifier is allowed only for F1 to F12; any other key is forced to
        ' Ctrl+Alt, both for registration and in settings. Example: modifier 0 with key P becomes
        ' Ctrl+Alt+P, while modifier 0 with F5 stays a bare F5.
        If current = 0 AndAlso Not IsFunctionKey(currentKey) Then
            current = Global.Settings.Settings.ModifierKeys.Alt Or Global.Settings.Settings.ModifierKeys.Control

            settings.donotShowDlgHotModifier = Global.Settings.Settings.ModifierKeys.Alt Or Global.Settings.Settings.ModifierKeys.Control
        End If

        ' Rebuilt on every call. Keys 0, 1 and 2 stand for dialog, pause and stop; value 1 means
        ' the failed combination equals one assigned earlier in this method, value 0 means it
        ' failed without such a match.
        _hotKeyConflicts = New Dictionary(Of Integer, Integer)

        ' Keys.None means the hotkey is unassigned, so nothing is registered or recorded, although
        ' the fields below are still set.
        If currentKey <> Keys.None Then
            Try
                ' When disableHotKeys is set, as LoadHotKeys does when no combination could be
                ' registered, nothing is registered and no conflict can be recorded.
                If Not settings.disableHotKeys Then
                    hook.RegisterHotKey(current, currentKey)
                End If
            Catch ex As Exception
                ' The dialog hotkey is handled first, so there is no earlier hotkey to match and
                ' its value is always 0.
                _hotKeyConflicts.Add(0, 0)
            End Try
        End If

        ' The fields take the effective combination even when registration failed, because the
        ' pause and stop checks below compare against them.
        donotShowDlgHotModifier = current
        donotShowDlgHotKey = currentKey

        current = settings.pauseHotModifier
        currentKey = settings.pauseHotKey

        If current = 0 AndAlso Not IsFunctionKey(currentKey) Then
            current = Global.Settings.Settings.ModifierKeys.Alt Or Global.Settings.Settings.ModifierKeys.Control

            settings.pauseHotModifier = Global.Settings.Settings.ModifierKeys.Alt Or Global.Settings.Settings.ModifierKeys.Control
        End If

        If currentKey <> Keys.None Then
            Try
                If Not settings.disableHotKeys Then
                    hook.RegisterHotKey(current, currentKey)
                End If
            Catch ex As Exception
                ' A pause combination identical to the dialog one is recorded as a match (1); any
                ' other failure is recorded as 0.
                If donotShowDlgHotModifier = current And donotShowDlgHotKey = currentKey Then
                    _hotKeyConflicts.Add(1, 1)
                Else
                    _hotKeyConflicts.Add(1, 0)
                End If
            End Try
        End If

        pauseHotModifier = current
        pauseHotKey = currentKey

        current = settings.stopHotModifier
        currentKey = settings.stopHotKey

        If current = 0 AndAlso Not IsFunctionKey(currentKey) Then
            current = Global.Settings.Settings.ModifierKeys.Alt Or Global.Settings.Settings.ModifierKeys.Control
            settings.stopHotModifier = Global.Settings.Settings.ModifierKeys.Alt Or Global.Settings.Settings.ModifierKeys.Control
        End If

        If currentKey <> Keys.None Then
            Try
                If Not settings.disableHotKeys Then
                    hook.RegisterHotKey(current, currentKey)
                End If
            Catch ex As Exception
                ' Stop is compared with both the dialog and the pause combination; equality with
                ' either counts as a match.
                If (donotShowDlgHotModifier = current And donotShowDlgHotKey = currentKey) _
                    Or (pauseHotModifier = current And pauseHotKey = currentKey) Then
                    _hotKeyConflicts.Add(2, 1)
                Else
                    _hotKeyConflicts.Add(2, 0)
                End If
            End Try
        End If

        stopHotModifier = current
        stopHotKey = currentKey

        current = 0
        currentKey = Keys.None

        ' All failures lead to one notification using Message141; which hotkeys failed, and
        ' whether they matched another, is kept only in _hotKeyConflicts.
        If _hotKeyConflicts.Count > 0 Then
            SetToolTipToNotification(App.Resources2.Strings2.Message141(), True, False)
        End If

    End Sub

    ''' <summary>
    ''' Extends the selection to the surrounding markers and highlights it
    ''' </summary>
    Private Sub HighlightMarkedSelection()

        Dim textAfter As String
        Dim selLength As Integer
        Dim selText As String
        ' Start and length are saved first because the Select calls below change the editor's
        ' selection.
        Dim selStart As Integer = txControlEditor.Selection.Start
        selLength = txControlEditor.Selection.Length
        ' Both sides are lowercased so the marker searches ignore case; textBefore and textAfter
        ' are the text left and right of the selection.
        Dim allText As String = ReplaceDoubleNewline(txControlEditor.Text).ToLower()
        Dim textBefore As String = allText.Substring(0, txControlEditor.Selection.Start).ToLower()
        textAfter = allText.Substring(txControlEditor.Selection.Start + txControlEditor.Selection.Length).ToLower()
        selText = ReplaceDoubleNewline(txControlEditor.Selection.Text).ToLower()

        ' Case 1: the nearest start marker before the selection is not closed before it, and the
        ' next end marker after it has no start marker in front of it, so the selection lies
        ' inside one marked passage and the range grows from the start marker through the end
        ' marker.
        If textBefore.Contains(ResourceStrings.StringLookup.GetString(910).ToLower()) _
            AndAlso textAfter.Contains(ResourceStrings.StringLookup.GetString(934).ToLower()) _
            AndAlso Not textBefore.Substring(textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower())).Contains(ResourceStrings.StringLookup.GetString(934).ToLower()) _
            AndAlso Not textAfter.Substring(0, textAfter.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower())).Contains(ResourceStrings.StringLookup.GetString(910).ToLower()) Then
            ' Example: start marker at 10, selection at 15 for 5, end marker at offset 3 in
            ' textAfter with length E. The range starts at 10 with length 5 + 3 + E + (15 - 10) =
            ' 13 + E, ending at 23 + E, just after the end marker.
            txControlEditor.Select(textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower()), selLength + textAfter.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower()) + ResourceStrings.StringLookup.GetString(934).Length + (selStart - textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower())))
            txControlEditor.SelectionBackColor = Color.Yellow
        ElseIf textBefore.Contains(ResourceStrings.StringLookup.GetString(910).ToLower()) _
            AndAlso Not textAfter.Contains(ResourceStrings.StringLookup.GetString(934).ToLower()) _
            AndAlso Not textBefore.Substring(textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower())).Contains(ResourceStrings.StringLookup.GetString(934).ToLower()) Then
            ' Case 2: an open start marker before the selection and no end marker after it at all,
            ' so the range only grows back to the start marker and keeps the selection's end.
            txControlEditor.Select(textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower()), selLength + (selStart - textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower())))
            txControlEditor.SelectionBackColor = Color.Yellow
        ElseIf Not textBefore.Contains(ResourceStrings.StringLookup.GetString(910).ToLower()) _
            AndAlso textAfter.Contains(ResourceStrings.StringLookup.GetString(934).ToLower()) _
            AndAlso Not textAfter.Substring(0, textAfter.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower())).Contains(ResourceStrings.StringLookup.GetString(910).ToLower()) Then
            ' Case 3: no start marker before, but an end marker follows with no start marker in
            ' between, so the range keeps its start and grows forward through the end marker.
            txControlEditor.Select(selStart, selLength + textAfter.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower()) + ResourceStrings.StringLookup.GetString(934).Length)
            txControlEditor.SelectionBackColor = Color.Yellow
        ElseIf textBefore.Contains(ResourceStrings.StringLookup.GetString(910).ToLower()) _
            AndAlso textAfter.Contains(ResourceStrings.StringLookup.GetString(934).ToLower()) _
            AndAlso textBefore.Substring(textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower())).Contains(ResourceStrings.StringLookup.GetString(934).ToLower()) _
            AndAlso Not textAfter.Substring(0, textAfter.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower())).Contains(ResourceStrings.StringLookup.GetString(910).ToLower()) Then
            ' Case 4: the last start marker before the selection is already closed, so only the
            ' forward extension to the next end marker applies, computed as in case 3.
            txControlEditor.Select(selStart, selLength + textAfter.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower()) + ResourceStrings.StringLookup.GetString(934).Length)
            txControlEditor.SelectionBackColor = Color.Yellow
        ElseIf textBefore.Contains(ResourceStrings.StringLookup.GetString(910).ToLower()) _
            AndAlso textAfter.Contains(ResourceStrings.StringLookup.GetString(934).ToLower()) _
            AndAlso Not textBefore.Substring(textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower())).Contains(ResourceStrings.StringLookup.GetString(934).ToLower()) _
            AndAlso textAfter.Substring(0, textAfter.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower())).Contains(ResourceStrings.StringLookup.GetString(910).ToLower()) Then
            ' Case 5: the start marker before is open but another start marker comes before the
            ' next end marker, so only the backward extension is taken, as in case 2.
            txControlEditor.Select(textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower()), selLength + (selStart - textBefore.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower())))
            txControlEditor.SelectionBackColor = Color.Yellow
        Else
            ' No case applies, for example when there are no markers at all, so only the user's
            ' own selection is colored.
            txControlEditor.SelectionBackColor = Color.Yellow
        End If

        ' After the coloring, the start is set back to where the user's selection began.
        txControlEditor.Selection.Start = selStart

    End Sub

    ''' <summary>
    ''' Removes empty markers and collects the marked text passages in SpeechChunks
    ''' </summary>
    Private Sub BuildSpeechChunks()

        Dim joinedText As String = ""
        Dim foundTextAfter As String = ""
        Dim text As String = ""
        Dim foundTextBefore As String = ""
        ' Runs first so the text read below holds no blank passages and no start markers without
        ' an end marker.
        RemoveMarkers()
        Dim startPos As Integer
        Dim replaceStart As Integer

        ' Chunk Index values are offsets into this text, counted by replaceStart as tmpText is
        ' consumed.
        Dim tmpText As String = ReplaceDoubleNewline(txControlEditor.Text)
        Dim itm As New PageEntry()
        ' The list and the heading are reset, so each call rebuilds SpeechChunks from scratch.
        SpeechChunks = New List(Of PageEntry)
        CurrentHeading = String.Empty

        While tmpText.Contains(ResourceStrings.StringLookup.GetString(910))
            ' startPos is relative to tmpText, which is cut from the front as passages are
            ' consumed; replaceStart adds up each cut to keep absolute offsets.
            startPos = tmpText.IndexOf(ResourceStrings.StringLookup.GetString(910), StringComparison.InvariantCultureIgnoreCase)

            'start marker found
            Dim lineText As String = ExtractVoiceName(tmpText.Substring(0, startPos))
            ' The text before the start marker is scanned with ExtractVoiceName, and a non-empty
            ' result becomes the heading stored as Path on the following chunks.
            If Not String.IsNullOrEmpty(lineText) Then
                CurrentHeading = lineText
            End If
            tmpText = tmpText.Substring(startPos + ResourceStrings.StringLookup.GetString(910).Length)
            ' replaceStart now points at the first character of the passage. Example: with the
            ' start marker at 2 and its length S, the passage begins at 2 + S.
            replaceStart += startPos + ResourceStrings.StringLookup.GetString(910).Length
            'search end marker
            If tmpText.Contains(ResourceStrings.StringLookup.GetString(934)) Then

                startPos = tmpText.IndexOf(ResourceStrings.StringLookup.GetString(934), StringComparison.InvariantCultureIgnoreCase)

                ' When unregistered, passages are accumulated in foundTextAfter and cut with
                ' Get200Words; once the result is shorter than the accumulated text, the limit has
                ' been reached.
                If Not textSpeakerLicensor.IsRegistered() Then

                    'append text 
                    foundTextAfter &= tmpText.Substring(0, startPos)

                    'get last matching 200 words
                    text = Get200Words(foundTextAfter)

                    ' Blank limited text adds no chunk, and the loop goes on with tmpText advanced
                    ' only past the start marker.
                    If text.Trim.Length = 0 Then
                        Continue While
                    End If

                    ' Equal lengths mean the limit is not reached yet, so the passage is taken
                    ' whole by the code further down.
                    If foundTextAfter.Length <> text.Length Then
                        If text.Length < foundTextAfter.Length AndAlso foundTextAfter.Contains(text) Then
                            ' foundTextBefore holds the length accumulated before this passage.
                            ' Example: earlier passages 120 characters, limited text 150, this
                            ' passage 80, so the chunk takes the first 150 - 120 = 30 characters.
                            If foundTextBefore.Length < text.Length Then
                                itm.Name = tmpText.Substring(0, text.Length - foundTextBefore.Length)
                                joinedText = joinedText & ResourceStrings.StringLookup.GetString(470) & itm.Name
                                tmpText = tmpText.Substring(ResourceStrings.StringLookup.GetString(934).Length + (text.Length - foundTextBefore.Length))
                                itm.Index = replaceStart
                                itm.Size = text.Length - foundTextBefore.Length

                                itm.Path = CurrentHeading

                                SpeechChunks.Add(itm)

                                lineText = ExtractVoiceName(itm.Name)
                                If Not String.IsNullOrEmpty(lineText) Then
                                    CurrentHeading = lineText
                                End If

                                replaceStart += startPos + ResourceStrings.StringLookup.GetString(934).Length

                                ' Returns at the limit, so no later passage becomes a chunk.
                                Return
                            Else
                                ' Otherwise the chunk size is the accumulated length minus the
                                ' limited length.
                                itm.Name = tmpText.Substring(0, foundTextAfter.Length - text.Length)
                                joinedText = joinedText & ResourceStrings.StringLookup.GetString(470) & itm.Name
                                tmpText = tmpText.Substring(ResourceStrings.StringLookup.GetString(934).Length + startPos)
                                itm.Index = replaceStart
                                itm.Size = foundTextAfter.Length - text.Length

                                itm.Path = CurrentHeading

                                SpeechChunks.Add(itm)

                                lineText = ExtractVoiceName(itm.Name)
                                If Not String.IsNullOrEmpty(lineText) Then
                                    CurrentHeading = lineText
                                End If

                                replaceStart += startPos + ResourceStrings.StringLookup.GetString(934).Length

                                Return
                            End If
                        End If
                    End If
                End If

                ' Remembers the accumulated length before the next passage; when registered, both
                ' stay empty.
                foundTextBefore = foundTextAfter
                itm.Name = tmpText.Substring(0, startPos)

                ' A blank passage adds no chunk, and tmpText still begins with it and its end
                ' marker.
                If itm.Name.Trim.Length = 0 Then
                    Continue While
                End If

                joinedText = joinedText & ResourceStrings.StringLookup.GetString(470) & itm.Name

                ' Cuts the passage and its end marker off the front so the next iteration starts
                ' behind them.
                tmpText = tmpText.Substring(ResourceStrings.StringLookup.GetString(934).Length + startPos)

                itm.Index = replaceStart
                ' Size is the passage length in characters, which is the end marker's position in
                ' tmpText.
                itm.Size = startPos
                itm.Path = CurrentHeading
                SpeechChunks.Add(itm)

                ' A heading found inside the passage applies to the chunks that follow.
                lineText = ExtractVoiceName(itm.Name)
                If Not String.IsNullOrEmpty(lineText) Then
                    CurrentHeading = lineText
                End If

                ' Continuing the example, a 5-character passage with end marker length E moves
                ' replaceStart to 2 + S + 5 + E.
                replaceStart += startPos + ResourceStrings.StringLookup.GetString(934).Length

            End If
        End While

        ' Locals are cleared before returning, while SpeechChunks and CurrentHeading keep the
        ' result.
        tmpText = String.Empty
        tmpText = Nothing

        joinedText = String.Empty
        joinedText = Nothing
        foundTextBefore = String.Empty
        foundTextBefore = Nothing
        text = String.Empty
        text = Nothing
        foundTextAfter = String.Empty
        foundTextAfter = Nothing
    End Sub

    ''' <summary>
    ''' Remove empty and unclosed markers from editor text
    ''' </summary>
    Private Sub RemoveMarkers()

        Try
            ' result is a working copy, and every deletion made in it is mirrored in the editor at
            ' the same position.
            Dim result As String = ReplaceDoubleNewline(txControlEditor.Text)
            Dim startPos As Integer
            ' lastPos counts the characters of the original text cut off the front of result, so
            ' startPos + lastPos is the editor position.
            Dim lastPos As Integer = 0
            Dim stopPos As Integer
            Dim currentLength As Integer
            Dim passageText As String
            While result.Contains(ResourceStrings.StringLookup.GetString(910))
                startPos = result.IndexOf(ResourceStrings.StringLookup.GetString(910))
                ' The end marker is searched from the start marker on, so an end marker earlier in
                ' the text is ignored.
                stopPos = result.IndexOf(ResourceStrings.StringLookup.GetString(934), startPos)
                If stopPos <> -1 Then
                    passageText = result.Substring(startPos + ResourceStrings.StringLookup.GetString(910).Length, stopPos - (startPos + ResourceStrings.StringLookup.GetString(910).Length))
                    currentLength = passageText.Length

                    ' Example: a start marker at 4, one space, then the end marker, so the editor
                    ' range from 4 + lastPos with length S + E + 1 is deleted.
                    If passageText.Trim.Length = 0 Then
                        'remove markers without text
                        result = result.Substring(0, startPos) & result.Substring(stopPos + ResourceStrings.StringLookup.GetString(934).Length)
                        txControlEditor.Select(startPos + lastPos, ResourceStrings.StringLookup.GetString(910).Length + ResourceStrings.StringLookup.GetString(934).Length + currentLength)
                        txControlEditor.Selection.Text = String.Empty
                    Else
                        ' A passage with text is kept: result is cut behind its end marker and
                        ' lastPos grows by the same amount, so later positions still match the
                        ' editor.
                        lastPos += startPos + ResourceStrings.StringLookup.GetString(910).Length + ResourceStrings.StringLookup.GetString(934).Length + currentLength
                        result = result.Substring(startPos + ResourceStrings.StringLookup.GetString(910).Length + ResourceStrings.StringLookup.GetString(934).Length + currentLength)
                    End If
                Else
                    ' No end marker follows, so only the start marker is deleted, in result and in
                    ' the editor.
                    result = result.Substring(0, startPos) & result.Substring(startPos + ResourceStrings.StringLookup.GetString(910).Length)
                    txControlEditor.Select(startPos + lastPos, ResourceStrings.StringLookup.GetString(910).Length)
                    txControlEditor.Selection.Text = String.Empty
                End If

            End While
            result = ""
            passageText = ""
            Return
        Catch ex As Exception
            ' Any exception stops the cleaning, and the markers handled so far stay removed.
            Return
        Finally
            ' Runs after success or failure: the editor gets focus and its first character is
            ' selected, replacing whatever selection the deletions left, and errors here are
            ' ignored.
            Try
                If txControlEditor.Text.Length > 0 Then
                    txControlEditor.Focus()
                    txControlEditor.Select(0, 1)
                End If
            Catch ex As Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Runs the convert-highlighted-text action on the UI thread
    ''' </summary>
    Private Sub ConvertHighlightedTextOnUiThread()

        ' When called from another thread, the method queues itself on the UI thread through
        ' Invoke and blocks until it has run.
        If InvokeRequired Then
            Invoke(New NoArgHandler(AddressOf ConvertHighlightedTextOnUiThread))
        Else
            ' OnConvertHighlightedTextClick receives Nothing for both the sender and the event arguments.
            OnConvertHighlightedTextClick(Nothing, Nothing)
        End If

    End Sub

#End Region

End Class
