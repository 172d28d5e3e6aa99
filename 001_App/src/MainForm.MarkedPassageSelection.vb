Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Works only on a lowercased copy of the editor text, split at the caret. It tries a chain of
    ''' fixed prefix and suffix patterns first and then falls back to a generic search. The first
    ''' pattern that matches sets the selection, calls SelectWholeSentence(False) and exits. If
    ''' nothing matches, or any step throws, the selection is left unchanged.
    ''' </summary>
    Private Sub SelectMarkedPassageAtCaret()
        ' Declared outside the Try block so the Finally block can reach them on every exit path.
        Dim tx As String, txBeforeCursor As String, txAfterCursor As String
        Try
            ' Used only by the generic fallback search near the end of the method.
            Dim txLen As Integer

            ' The selection start is taken as the caret position, and all later offsets are
            ' measured from it.
            Dim iStart As Integer = txControlEditor.Selection.Start

            ' Every later index comes from this processed, lowercased copy and is passed straight
            ' to txControlEditor.Select, so positions in tx are treated as editor positions.
            tx = ReplaceDoubleNewline(txControlEditor.Text).ToLower

            ' If iStart is greater than tx.Length, Substring throws ArgumentOutOfRangeException,
            ' the Catch block swallows it and the selection stays as it was. For any valid iStart,
            ' txBeforeCursor.Length equals iStart.
            txBeforeCursor = tx.Substring(0, iStart).ToLower
            ' Because tx is already lowercased, the extra ToLower calls here and on the searched
            ' resource strings keep both sides of each Contains and IndexOf in lower case.
            txAfterCursor = tx.Substring(iStart).ToLower

            ' The whole pattern chain runs only when the string from GetString(3560) occurs
            ' somewhere before the caret. Then, when no branch has selected, the If after it checks
            ' the text after the caret.
            If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(3560)) Then

                ' lastLinkTag runs from the last occurrence of the 3560 string up to the caret, so
                ' it always begins with that string. Each equality test below can match only if
                ' its resource string begins with the 3560 string and ends exactly at the caret.
                Dim lastLinkTag As String = txBeforeCursor.Substring(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)))

                ' This branch holds when the 3560 string ends exactly at the caret, with nothing
                ' typed between it and the caret.
                If lastLinkTag = ResourceStrings.StringLookup.GetString(3560) Then
                    ' StartsWith with InvariantCultureIgnoreCase needs no lowercasing of the
                    ' resource string, unlike the Contains and IndexOf calls.
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28220), StringComparison.InvariantCultureIgnoreCase) Then
                        If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                            ' The start is the last 3560 occurrence before the caret. The length
                            ' is the offset of the first 934 string after the caret, plus its
                            ' length, plus 1, so it is counted from the caret rather than from the
                            ' start. Example: 934 found 12 characters past the caret with length 4
                            ' gives a length of 12 + 4 + 1 = 17.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + 1)
                            ' Every successful branch calls SelectWholeSentence(False) and then
                            ' exits, so only the first matching pattern ever changes the
                            ' selection.
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    ElseIf txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28242), StringComparison.InvariantCultureIgnoreCase) Then
                        ' This branch looks backwards, to the last 910 string before the caret,
                        ' instead of forward to a 934 string.
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The length is the distance from that 910 occurrence to the caret,
                            ' plus 10. Example: txBeforeCursor.Length 40 with the last 910 at 25
                            ' gives start 25 and length 15 + 10 = 25, ending 10 characters past
                            ' the caret.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 10)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28266) Then
                    ' The branches from here down to the 910 branch follow one shape: a prefix
                    ' test on lastLinkTag, a StartsWith test on the text after the caret, then a
                    ' forward search for 934. Only the extra length added after the 934 string
                    ' changes, rising by one per branch from 2 to 9.
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28274), StringComparison.InvariantCultureIgnoreCase) Then
                        If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                            ' This is the same arithmetic as the first branch, but with 2 added.
                            ' The start still uses the 3560 occurrence, which is also where
                            ' lastLinkTag begins.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + 2)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28294) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28304), StringComparison.InvariantCultureIgnoreCase) Then
                        If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                            ' The extra length is 3. Example: 934 found at offset 5 with length 4
                            ' gives 5 + 4 + 3 = 12.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + 3)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28322) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28334), StringComparison.InvariantCultureIgnoreCase) Then
                        If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                            ' The extra length is 4, one more than the branch above.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + 4)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28350) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28364), StringComparison.InvariantCultureIgnoreCase) Then
                        If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                            ' The extra length is 5.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + 5)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28378) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28394), StringComparison.InvariantCultureIgnoreCase) Then
                        If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                            ' The extra length is 6.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + 6)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28406) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28424), StringComparison.InvariantCultureIgnoreCase) Then
                        If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                            ' The extra length is 7.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + 7)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28434) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28454), StringComparison.InvariantCultureIgnoreCase) Then
                        If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                            ' The extra length is 8.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + 8)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28462) Then
                    ' This branch pairs with GetString(3586), the same suffix test used by the
                    ' last backward branch below.
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(3586), StringComparison.InvariantCultureIgnoreCase) Then
                        If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                            ' The extra length is 9, the largest of the forward offsets.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + 9)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(910) Then
                    ' This branch has no StartsWith test. Any 934 string after the caret is
                    ' enough, and the selection ends exactly at the end of that 934 string; the
                    ' extra length is the whole 910 tag before the caret.
                    If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                        ' Example: a 910 tag of length 6, and 934 found 8 characters past the
                        ' caret with length 4, give a length of 6 + 8 + 4 = 18, counted from the
                        ' 3560 occurrence.
                        txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(3560)), txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length + ResourceStrings.StringLookup.GetString(910).Length)
                        SelectWholeSentence(False)
                        Exit Sub
                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28484) Then
                    ' The branches from here to the end of the chain reuse the suffix strings of
                    ' the forward branches in the same order (28220, 28274, 28304, and so on).
                    ' Each one selects back from the last 910 string, and the extra length falls
                    ' from 9 down to 1.
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28220), StringComparison.InvariantCultureIgnoreCase) Then
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The length is the distance from the last 910 occurrence to the
                            ' caret, plus 9. Example: caret at 50 with 910 at 44 gives 6 + 9 = 15.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 9)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28492) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28274), StringComparison.InvariantCultureIgnoreCase) Then
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The extra length after the caret is 8.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 8)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If
                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28502) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28304), StringComparison.InvariantCultureIgnoreCase) Then
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The extra length after the caret is 7.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 7)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If
                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28514) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28334), StringComparison.InvariantCultureIgnoreCase) Then
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The extra length after the caret is 6.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 6)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If

                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28528) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28364), StringComparison.InvariantCultureIgnoreCase) Then
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The extra length after the caret is 5.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 5)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If
                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28544) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28394), StringComparison.InvariantCultureIgnoreCase) Then
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The extra length after the caret is 4.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 4)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If
                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28562) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28424), StringComparison.InvariantCultureIgnoreCase) Then
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The extra length after the caret is 3.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 3)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If
                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28582) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(28454), StringComparison.InvariantCultureIgnoreCase) Then
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The extra length after the caret is 2.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 2)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If
                    End If

                ElseIf lastLinkTag = ResourceStrings.StringLookup.GetString(28604) Then
                    If txAfterCursor.StartsWith(ResourceStrings.StringLookup.GetString(3586), StringComparison.InvariantCultureIgnoreCase) Then
                        If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                            ' The extra length after the caret is 1. Example: caret at 30 with 910
                            ' at 22 gives 8 + 1 = 9.
                            txControlEditor.Select(txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower), txBeforeCursor.Length - txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower) + 1)
                            SelectWholeSentence(False)
                            Exit Sub
                        End If
                    End If

                End If

            End If
            If txAfterCursor.TrimStart.StartsWith(ResourceStrings.StringLookup.GetString(910), StringComparison.InvariantCultureIgnoreCase) Then
                ' This is reached also when an earlier 3560 string matched no branch above. The
                ' TrimStart in the test above lets leading whitespace come before the 910 string.
                If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                    ' The selection starts at the caret, which equals txBeforeCursor.Length, and
                    ' runs through the end of the first 934 string. IndexOf searches the untrimmed
                    ' text, so any leading whitespace is included in the selection.
                    txControlEditor.Select(txBeforeCursor.Length, txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower) + ResourceStrings.StringLookup.GetString(934).Length)
                    SelectWholeSentence(False)
                    Exit Sub
                End If
            End If


            ' This generic search runs when no branch above has exited, including when a branch
            ' matched its prefix but failed an inner test. It pairs the nearest 910 string before
            ' the caret with the nearest 934 string after it.
            If txBeforeCursor.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                Dim dLinkStart As Integer = txBeforeCursor.LastIndexOf(ResourceStrings.StringLookup.GetString(910).ToLower)
                ' tagText is assigned but not read anywhere below.
                Dim tagText As String = txBeforeCursor.Substring(dLinkStart)
                If txAfterCursor.Contains(ResourceStrings.StringLookup.GetString(934).ToLower) Then
                    Dim dLinkEnd As Integer = txAfterCursor.IndexOf(ResourceStrings.StringLookup.GetString(934).ToLower)


                    ' sTestTage holds the text between the caret and the first 934 string.
                    Dim sTestTage As String = txAfterCursor.Substring(0, dLinkEnd)


                    ' If another 910 string lies between the caret and that 934 string, the 934
                    ' string belongs to the later opener and not to the one before the caret, so
                    ' nothing is selected.
                    If Not sTestTage.Contains(ResourceStrings.StringLookup.GetString(910).ToLower) Then
                        ' The length is the span from dLinkStart to the caret, plus the text up to
                        ' 934, plus 934 itself. Example: length 30, dLinkStart 20, sTestTage
                        ' length 5 and 934 length 2 give 10 + 5 + 2 = 17, so the selection ends at
                        ' 37.
                        txLen = txBeforeCursor.Length - dLinkStart + sTestTage.Length + ResourceStrings.StringLookup.GetString(934).Length

                        ' The selection begins at the 910 string and includes the whole closing
                        ' 934 string.
                        txControlEditor.Select(dLinkStart, txLen)
                        SelectWholeSentence(False)
                        Exit Sub
                    End If

                End If

            End If

        Catch ex As Exception
            'nothing
        Finally
            ' Finally runs on every path, including each Exit Sub inside the Try block and the
            ' swallowed exception, and resets all three working strings.
            tx = String.Empty
            tx = Nothing
            txBeforeCursor = String.Empty
            txBeforeCursor = Nothing
            txAfterCursor = String.Empty
            txAfterCursor = Nothing
        End Try

    End Sub

End Class
