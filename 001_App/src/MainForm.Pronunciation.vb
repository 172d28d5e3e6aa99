Imports System.IO
Imports System.Xml

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Variables"

    'Variable that stores the pronunciation list
    ''' <summary>
    ''' SkipPositionHighlight entries made by CollectSkipHighlights. AddPronunciation creates it or
    ''' clears it before each collection, so it only reflects the last text that had dictionary
    ''' entries; when the list is empty or Nothing, AddPronunciation returns early and the previous
    ''' entries remain.
    ''' </summary>
    Public skipPronunciation As ArrayList
#End Region

#Region "PronunciationList"

    ''' <summary>
    ''' Parses a string it just picks sub strings between the characters "£$(" and ")".
    ''' </summary>
    ''' <param name="line">A string value in the form of a list of integers so we can substitute the raw word with the pronounciation</param>
    ''' <returns>Integer()</returns>
    ''' <remarks></remarks>
    Private Function ParsePositionPair(ByVal line As String) As Integer()
        ' Takes the text after the first "(" anywhere in the line, not just the marker's one, up
        ' to the next ")", then splits it on commas. For example, "£$(3,15)" gives {3, 15, 0}. The
        ' array has three slots because VB bounds are inclusive.
        Try
            ' A line without the marker falls through to return Nothing, while a marker whose
            ' contents cannot be split or converted returns an all-zero array through the catch.
            If line.Contains("£$(") Then
                Dim strIndex As String = line.Substring(line.IndexOf("(") + 1)
                strIndex = strIndex.Substring(0, strIndex.IndexOf(")"))
                Dim listOfIndexes(2) As String
                listOfIndexes = strIndex.Split(","c)

                Dim positionPair(2) As Integer
                positionPair(0) = CInt(listOfIndexes(0))
                positionPair(1) = CInt(listOfIndexes(1))

                'Return if there is a £$ character else there is no marker
                Return positionPair
            End If
        Catch ex As Exception
            Dim positionPair(2) As Integer
            positionPair(0) = 0
            positionPair(1) = 0
            Return positionPair
        End Try
        Return Nothing
    End Function

    'Replaces the words that are marked as phonemes with the phoneme markup
    Private Function ApplyPhonemeReplacements(ByVal text As String) As String
        ' Each entry's replacement works on the result of the previous one, so list order decides
        ' which replacement sees which text.
        Try
            If IsNothing(pronunciationEditorList) Then
                Return text
            End If

            For entryIndex As Integer = 0 To pronunciationEditorList.Count - 1
                Dim pronunciationEd As PronunciationColumn = New PronunciationColumn(CType(pronunciationEditorList(entryIndex), PronunciationColumn))
                ' Only entries flagged as phoneme are rewritten, and only when CheckTheVoiceType
                ' does not return 4. The caseMatch flag only chooses whether ReplaceWholeWord
                ' matches case.
                If pronunciationEd.phoneme AndAlso (pronunciationEd.phoneme And Not (CheckTheVoiceType() = 4)) Then
                    If pronunciationEd.caseMatch Then
                        text = ReplaceWholeWord(text, pronunciationEd.word, "" & pronunciationEd.pronunciation & "" & pronunciationEd.word & "", True)
                    Else
                        text = ReplaceWholeWord(text, pronunciationEd.word, "" & pronunciationEd.pronunciation & "" & pronunciationEd.word & "", False)
                    End If
                End If
            Next

            Return text
        Catch ex As Exception
            ' Because text is reassigned on each pass, the error path returns the replacements
            ' made before the failure, not the original input.
            ShowErrorReporter(ex, Me.Name)
            Return text
        End Try
    End Function

    ''' <summary>
    ''' Leaves only one entry's words readable. The marker "£$(i)" for the given index turns back
    ''' into that entry's word, and every other entry's marker becomes the same number of spaces.
    ''' Offsets therefore line up with the unmasked text, but only the chosen word can match. For
    ''' example, with entries cat and dog, "£$(0) and £$(1)" at index 0 becomes "cat and " followed
    ''' by three spaces. The closing ")" in the marker keeps "£$(1)" from matching inside "£$(10)".
    ''' </summary>
    Private Function MaskWordsExceptIndex(text As String, index As Integer) As String
        For entryIndex As Integer = 0 To pronunciationEditorList.Count - 1
            Dim stringMarkerFound As String = "£$(" & entryIndex.ToString() & ")"
            Dim pronunciationEd As PronunciationColumn = New PronunciationColumn(CType(pronunciationEditorList(entryIndex), PronunciationColumn))
            If text.Contains(stringMarkerFound) Then
                If entryIndex = index Then
                    text = text.Replace(stringMarkerFound, pronunciationEd.word)
                Else
                    Dim replacementString As String = ""
                    replacementString = replacementString.PadRight(pronunciationEd.word.Length)
                    text = text.Replace(stringMarkerFound, replacementString)
                End If
            End If
        Next
        Return text
    End Function

    ''' <summary>
    ''' Returns one StartHighLight per dictionary entry, in list order, so CollectSkipHighlights can
    ''' index the result with the same column index. It returns Nothing if anything throws.
    ''' </summary>
    Private Function FindHighlightPositions(ByVal text As String) As List(Of StartHighLight)
        Try
            Dim listOfActivatedWords As List(Of StartHighLight) = New List(Of StartHighLight)

            For entryIndex As Integer = 0 To pronunciationEditorList.Count - 1
                Dim pronunciationEd As PronunciationColumn = New PronunciationColumn(CType(pronunciationEditorList(entryIndex), PronunciationColumn))
                ' Each entry searches its own masked copy of the text, so other entries' markers
                ' cannot be mistaken for matches.
                Dim textContent As String = MaskWordsExceptIndex(text, entryIndex)

                Dim wordPositions As ArrayList = New ArrayList()
                Dim count As Integer = 0
                ' The running absolute offset. Because textContent is cut after each hit, IndexOf
                ' gives offsets relative to the cut, and this sum turns them back into offsets in
                ' the full text.
                Dim position As Integer = 0
                If pronunciationEd.caseMatch Then
                    '*****************************************************************************************
                    'This part of the code pick all words found on the read content string.
                    Dim wordIndex As Integer = textContent.IndexOf(pronunciationEd.word, StringComparison.CurrentCulture)
                    ' Keeps only whole-word hits. For example, with "a cat cat" and "cat", the
                    ' first hit is at 2 and the remainder becomes " cat". The next hit is at 1,
                    ' which gives absolute 2+3+1=6, so wordPositions is [2, 6] and count is 2.
                    While (wordIndex >= 0)
                        Dim isPartOfLongerWord As Boolean = False

                        If wordIndex <> 0 Then
                            Try
                                ' A letter or digit on the left already rules the hit out. Else, at
                                ' the very end of the text the right-hand Chars lookup goes out of
                                ' range. The catch then keeps the hit as a match when it ends
                                ' exactly at the text's end, and stops scanning this entry
                                ' otherwise.
                                If IsCharAlphanumeric(textContent.Chars(wordIndex - 1)) OrElse IsCharAlphanumeric(textContent.Chars(wordIndex + pronunciationEd.word.Length)) Then
                                    isPartOfLongerWord = True
                                End If
                            Catch ex As Exception
                                If wordIndex + pronunciationEd.word.Length <> textContent.Length Then
                                    Exit While
                                End If
                            End Try
                        Else
                            Try
                                If IsCharAlphanumeric(textContent.Chars(wordIndex + pronunciationEd.word.Length)) Then
                                    isPartOfLongerWord = True
                                End If
                            Catch ex As Exception
                                If wordIndex + pronunciationEd.word.Length <> textContent.Length Then
                                    Exit While
                                End If
                            End Try
                        End If

                        If isPartOfLongerWord <> True Then
                            position += wordIndex
                            wordPositions.Add(position)
                            position += pronunciationEd.word.Length
                            count += 1

                            textContent = textContent.Substring(wordIndex + pronunciationEd.word.Length)
                        Else
                            ' A rejected hit still advances position past itself, so later hits
                            ' keep correct absolute offsets.
                            position += wordIndex + pronunciationEd.word.Length
                            textContent = textContent.Substring(wordIndex + pronunciationEd.word.Length)
                        End If

                        'during the first iteration is the same as wordIndex because this function update it self
                        wordIndex = textContent.IndexOf(pronunciationEd.word, StringComparison.CurrentCulture)
                    End While
                Else
                    ' Same scan as the case-matching branch, but IndexOf ignores case under the
                    ' current culture.
                    Dim wordIndex As Integer = textContent.IndexOf(pronunciationEd.word, StringComparison.CurrentCultureIgnoreCase)
                    While (wordIndex >= 0)
                        Dim isPartOfLongerWord As Boolean = False

                        If wordIndex <> 0 Then
                            Try
                                If IsCharAlphanumeric(textContent.Chars(wordIndex - 1)) OrElse IsCharAlphanumeric(textContent.Chars(wordIndex + pronunciationEd.word.Length)) Then
                                    isPartOfLongerWord = True
                                End If
                            Catch ex As Exception
                                If wordIndex + pronunciationEd.word.Length <> textContent.Length Then
                                    Exit While
                                End If
                            End Try
                        Else
                            Try
                                If IsCharAlphanumeric(textContent.Chars(wordIndex + pronunciationEd.word.Length)) Then
                                    isPartOfLongerWord = True
                                End If
                            Catch ex As Exception
                                If wordIndex + pronunciationEd.word.Length <> textContent.Length Then
                                    Exit While
                                End If
                            End Try
                        End If

                        If isPartOfLongerWord <> True Then
                            position += wordIndex
                            wordPositions.Add(position)
                            position += pronunciationEd.word.Length
                            count += 1

                            textContent = textContent.Substring(wordIndex + pronunciationEd.word.Length)
                        Else
                            position += wordIndex + pronunciationEd.word.Length
                            textContent = textContent.Substring(wordIndex + pronunciationEd.word.Length)
                        End If

                        'during the first iteration is the same as wordIndex because this function update it self
                        wordIndex = textContent.IndexOf(pronunciationEd.word, StringComparison.CurrentCultureIgnoreCase)
                    End While
                End If

                'End of the code pick  the activated word for the highlight
                '****************************************************************************************
                If count > 0 Then
                    listOfActivatedWords.Add(New StartHighLight(pronunciationEd.word, wordPositions, count))
                Else
                    ' An entry with no hits still gets a placeholder, with an empty word, count 0
                    ' and a single position of 1, so the list stays aligned with
                    ' pronunciationEditorList by index.
                    wordPositions.Add(1)
                    listOfActivatedWords.Add(New StartHighLight("", wordPositions, 0))
                End If
            Next

            Return listOfActivatedWords
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Appends ",&amp;n" before the ")" of each marker, where n is where the marker starts counted
    ''' from two characters past the previous marker's ")". For example, "ab £$(0) cd £$(1) e"
    ''' becomes "ab £$(0,&amp;3) cd £$(1,&amp;3) e". When no marker is present, the loop never runs
    ''' and the empty firstPart is returned.
    ''' </summary>
    Private Function InsertPositionMarkers(text As String) As String
        Dim firstPart As String = ""
        Try
            Dim startIndex As Integer
            Dim currentIndex As Integer
            ' Each pass handles the first marker left in text, then drops everything up to two
            ' characters past its ")".
            While text.Contains("£$(")
                If text.Contains(")") Then
                    startIndex = text.IndexOf("£$(", StringComparison.CurrentCulture)
                    text = text.Insert(text.IndexOf(")", startIndex, StringComparison.CurrentCulture), ",&" & startIndex)

                    If currentIndex <> 0 Then
                        ' firstPart ended with the whole unprocessed tail from the last pass.
                        ' Cutting it back to currentIndex, the length already finished, stops that
                        ' tail from appearing twice when the newly marked tail is appended.
                        firstPart = firstPart.Remove(currentIndex)
                        If String.IsNullOrEmpty(firstPart) Then
                            firstPart = ""
                        End If
                    End If

                    firstPart = firstPart & text
                    ' Follows the cut made on the next line, so currentIndex always equals the
                    ' length of firstPart that is final.
                    currentIndex = currentIndex + text.IndexOf(")", startIndex, StringComparison.CurrentCulture) + 2

                    text = text.Substring(Math.Min(text.IndexOf(")", startIndex, StringComparison.CurrentCulture) + 2, text.Length))
                End If
            End While
            Return firstPart
        Catch ex As Exception
            ShowErrorReporter(ex, "RemovePronunciationMarkerFromText")
            Return firstPart
        End Try
    End Function

    'Builds the list of positions that the highlight has to skip because of the pronunciation text
    Private Sub CollectSkipHighlights(ByVal text As String, ByVal listOfActivatedWords As List(Of StartHighLight))
        ' Running offset into text used while walking the other marker form in the second loop.
        Dim offset As Integer
        Dim marker As String
        Dim instance As Integer
        ' Running position in text. Each order's gap is added to it, and after a match it also
        ' moves past the pronunciation.
        Dim position As Integer = 0
        Dim foundIndex As Integer
        Dim positions As ArrayList
        Dim pronunciationEd As PronunciationColumn
        Dim columnIndex As Integer
        Dim order As PronunciationOrder
        Dim skipHighlight As SkipPositionHighlight
        Dim activatedWord As StartHighLight
        Dim wordPosition As Integer
        Dim searchText As String
        Try
            ' Walks the orders in sequence, since each order.position is a gap from where the
            ' previous one ended. For example, with ChunkStart 100, a gap of 4, pronunciation
            ' "kaaht" and word "cat", a match gives a skip from 104 to 109 with extra length 2 and
            ' word length 3, and position moves on to 9.
            For orderIndex As Integer = 0 To _pronunciationOrders.Count - 1
                order = CType(_pronunciationOrders(orderIndex), PronunciationOrder)
                ' FindColumnIndex falls back to 0, so an order whose word is not in the list is
                ' checked against the first entry.
                columnIndex = FindColumnIndex(order.word)
                pronunciationEd = CType(pronunciationEditorList(columnIndex), PronunciationColumn)
                position += order.position
                foundIndex = 0
                searchText = text
                offset = 0
                instance = order.instance
                positions = New ArrayList()
                activatedWord = listOfActivatedWords(columnIndex)
                positions = activatedWord.position
                searchText = searchText.Substring(position)
                ' Only a pronunciation found exactly at the expected position is recorded.
                ' Otherwise position moves by the gap alone.
                If searchText.StartsWith(pronunciationEd.pronunciation, StringComparison.CurrentCulture) Then
                    wordPosition = 0
                    If pronunciationEd.word.Equals(activatedWord.word) And instance < activatedWord.count Then
                        ' Takes the original-text offset of this occurrence from
                        ' FindHighlightPositions, picked by the order's instance number, and only
                        ' when the entry's word equals the word that was found.
                        wordPosition = CInt(positions(instance))
                    End If
                    foundIndex = searchText.IndexOf(pronunciationEd.pronunciation, 0, StringComparison.CurrentCulture)
                    foundIndex += position
                    skipHighlight = New SkipPositionHighlight(foundIndex + ChunkStart, foundIndex + pronunciationEd.pronunciation.Length + ChunkStart, pronunciationEd.pronunciation.Length - pronunciationEd.word.Length, pronunciationEd.word.Length, wordPosition)
                    skipPronunciation.Add(skipHighlight)
                    position += pronunciationEd.pronunciation.Length
                End If
            Next

            ' Second pass, for entries flagged as phoneme. It finds each markup built from the
            ' pronunciation and word, pairs the occurrences with the word offsets in order, and
            ' records skip entries whose start and end are the same point.
            For entryIndex As Integer = 0 To pronunciationEditorList.Count - 1
                pronunciationEd = New PronunciationColumn(CType(pronunciationEditorList(entryIndex), PronunciationColumn))
                If pronunciationEd.phoneme Then
                    If pronunciationEd.caseMatch Then
                        If text.Contains("" & pronunciationEd.pronunciation & "" & pronunciationEd.word & "") And pronunciationEd.phoneme Then
                            foundIndex = 0
                            searchText = text
                            offset = 0
                            marker = "" & pronunciationEd.pronunciation & "" & pronunciationEd.word & ""
                            instance = 0
                            positions = New ArrayList()
                            activatedWord = listOfActivatedWords(entryIndex)
                            positions = activatedWord.position
                            While searchText.IndexOf(marker, 0, StringComparison.CurrentCulture) >= 0
                                wordPosition = 0
                                If pronunciationEd.word.Equals(activatedWord.word) And instance < activatedWord.count Then
                                    wordPosition = CInt(positions(instance))
                                    instance += 1
                                End If
                                foundIndex = searchText.IndexOf(pronunciationEd.word & "", 0, StringComparison.CurrentCulture)
                                Try
                                    skipHighlight = New SkipPositionHighlight(foundIndex + offset + ChunkStart, foundIndex + offset + ChunkStart, "".Length + pronunciationEd.pronunciation.Length + "".Length + "".Length, pronunciationEd.word.Length, wordPosition)
                                    skipPronunciation.Add(skipHighlight)
                                Catch ex As Exception
                                End Try
                                foundIndex += pronunciationEd.word.Length + "".Length
                                ' Cuts searchText past the found word, and offset collects the
                                ' removed lengths, so foundIndex + offset stays absolute within
                                ' text.
                                searchText = searchText.Substring(foundIndex)
                                offset += foundIndex
                            End While
                        End If
                    Else
                        If text.Contains("" & pronunciationEd.pronunciation & "" & pronunciationEd.word & "") And pronunciationEd.phoneme Then
                            foundIndex = 0
                            searchText = text
                            offset = 0
                            marker = "" & pronunciationEd.pronunciation & "" & pronunciationEd.word & ""
                            instance = 0
                            positions = New ArrayList()
                            activatedWord = listOfActivatedWords(entryIndex)
                            positions = activatedWord.position
                            While searchText.IndexOf(marker, 0, StringComparison.CurrentCultureIgnoreCase) >= 0
                                wordPosition = 0
                                If pronunciationEd.word.Equals(activatedWord.word) And instance < activatedWord.count Then
                                    wordPosition = CInt(positions(instance))
                                    instance += 1
                                End If
                                foundIndex = searchText.IndexOf(pronunciationEd.word & "", 0, StringComparison.CurrentCultureIgnoreCase)
                                Try
                                    skipHighlight = New SkipPositionHighlight(foundIndex + offset + ChunkStart, foundIndex + offset + ChunkStart, "".Length + pronunciationEd.pronunciation.Length + "".Length + "".Length, pronunciationEd.word.Length, wordPosition)
                                    skipPronunciation.Add(skipHighlight)
                                Catch ex As Exception
                                End Try
                                foundIndex += pronunciationEd.word.Length + "".Length
                                searchText = searchText.Substring(foundIndex)
                                offset += foundIndex
                            End While
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives the index of the first entry whose word equals the given one under ordinal,
    ''' case-sensitive Equals, or 0 when none does.
    ''' </summary>
    Private Function FindColumnIndex(ByVal word As String) As Integer
        For columnIndex As Integer = 0 To pronunciationEditorList.Count - 1
            Dim pronunciationEd As PronunciationColumn = New PronunciationColumn(CType(pronunciationEditorList(columnIndex), PronunciationColumn))
            If pronunciationEd.word.Equals(word) Then
                Return columnIndex
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Counts the parsed orders for a word, comparing case-sensitively under the current culture,
    ''' and needs _pronunciationOrders to be built first.
    ''' </summary>
    Private Function CountOrdersForWord(ByVal word As String) As Integer
        Dim count As Integer = 0
        For orderIndex As Integer = 0 To _pronunciationOrders.Count - 1
            Dim order As PronunciationOrder = CType(_pronunciationOrders(orderIndex), PronunciationOrder)
            If order.word.Equals(word, StringComparison.CurrentCulture) Then
                count += 1
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Returns the text the speech engine will read and, as a side effect, refills
    ''' skipPronunciation. If the list is Nothing or empty, the content comes back unchanged.
    ''' </summary>
    Public Function AddPronunciation(ByVal content As String) As String
        Try
            If IsNothing(pronunciationEditorList) Then
                Return content
            End If
            If pronunciationEditorList.Count = 0 Then
                Return content
            End If

            content = ReplaceDoubleNewline(content)
            Dim phonemeText As String
            ' The steps must run in this order. Markers are added first, then the phoneme markup.
            ' The text is copied into phonemeText before the position markers are inserted, so
            ' that those markers only feed ParsePronunciationOrders and never reach the spoken
            ' output.
            Dim markedText As String = AddPronunciationToReadContentString(content)
            markedText = ApplyPhonemeReplacements(markedText)
            phonemeText = markedText
            markedText = InsertPositionMarkers(markedText)

            Dim listOfActivatedWords As List(Of StartHighLight) = New List(Of StartHighLight)
            ' Word offsets are taken from the normalized content without any markers, so they
            ' point into the text the user sees.
            listOfActivatedWords = FindHighlightPositions(content)

            ' Reset before parsing, so orders from an earlier call cannot mix with this text's
            ' orders.
            _pronunciationOrders = New ArrayList()
            ParsePronunciationOrders(markedText)
            phonemeText = ReplaceMarkersWithPronunciation(phonemeText)

            If IsNothing(skipPronunciation) Then
                skipPronunciation = New ArrayList()
            Else
                skipPronunciation.Clear()
            End If

            ' Needs the spoken text, which still contains the phoneme markup, together with the
            ' offsets, so each skip entry pairs a spoken span with its original word.
            CollectSkipHighlights(phonemeText, listOfActivatedWords)
            Return phonemeText
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
        End Try
        ' When an exception occurs, the result is the content after double newlines were replaced,
        ' without any pronunciation applied.
        Return content
    End Function

#End Region

#Region "Content Loading and File/Folder Operations"

    Public Function XmlRead(path As String) As String
        Dim reader As XmlTextReader = Nothing
        Try
            Dim content As String = ""
            Dim document As String = ""
            ' A Nothing path throws here, which the outer catch reports before returning an empty
            ' string.
            If path.Length = 0 Then
                document = _defaultXmlPath
            Else
                document = path
            End If
            Try
                reader = New XmlTextReader(document)
                ' With DTDs prohibited, a document that declares one raises an error, which the
                ' inner catch swallows. The caller then gets whatever text was read before that
                ' point.
                reader.DtdProcessing = DtdProcessing.Prohibit
                While reader.Read()
                    ' Takes the Text node that directly follows a SavedText start tag. If there
                    ' are several such elements, the last one wins. An empty element, or one
                    ' holding CDATA or a comment first, leaves content unchanged.
                    If reader.NodeType = XmlNodeType.Element AndAlso reader.Name.Equals("SavedText") Then
                        reader.Read()
                        If reader.NodeType = XmlNodeType.Text Then
                            content = reader.Value
                        End If
                    End If
                End While
            Catch ex As FileNotFoundException
            Catch ex As Exception
            End Try
            Return content
        Catch ex As Exception
            ShowErrorReporter(ex, Me.Name)
            Return ""
        Finally
            ' Runs on every path, so the file is released even after a swallowed error, and a
            ' failure while closing does not replace the returned value.
            Try
                If (reader IsNot Nothing) Then
                    reader.Close()
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

#End Region

End Class
