''' <summary>
''' Removes a (code, target) pair from one of three 1-based parallel-array lists held in
''' ClipRegionHelpers, or clears the current pair and may append it to a history list. Together,
''' kind and code choose the list, and only kinds 5 and 11 act. The ByRef flag reports removals from
''' the lists.
''' </summary>
Module TransitionTable

    Friend Sub ApplyTransition(ByVal code As Integer, ByVal target As Integer, ByVal kind As Integer, ByRef changed As Boolean)
        Dim allowed As Boolean
        Dim index As Integer
        Dim count As Integer
        CallCounter.Count += 1
        ' With kind 5, codes 1–3 use the first list, 21–24 the second, 31 the third and 41–46 the
        ' current pair. Codes 4, 11 and any unlisted code do nothing.
        If kind = 5 Then
            Select Case code
                Case 1, 2, 3
                    GoTo RemoveFirst
                Case 4
                    Exit Sub
                Case 11
                    Exit Sub
                Case 21, 22, 23, 24
                    GoTo RemoveSecond
                Case 31
                    GoTo RemoveThird
                Case 41, 42, 43, 44, 45, 46
                    GoTo ClearCurrent
            End Select
        End If
        If kind = 7 Then Exit Sub
        If kind = 9 Then Exit Sub
        If kind <> 11 Then Exit Sub
        ' With kind 11, codes 5, 6 and 7 fall out of the Select into RemoveFirst, and code 32 uses
        ' the third list.
        Select Case code
            Case 5, 6, 7
            Case 32
                GoTo RemoveThird
            Case Else
                Exit Sub
        End Select
RemoveFirst:
        If ClipRegionHelpers.FirstCount = 0 Then Exit Sub
        ' Linear search from slot 1. If no slot holds both the code and the target, nothing
        ' changes.
        For index = 1 To ClipRegionHelpers.FirstCount
            If ClipRegionHelpers.FirstCodes(index) = code AndAlso ClipRegionHelpers.FirstTargets(index) = target Then GoTo FoundFirst
        Next
        Exit Sub
FoundFirst:
        ' count is the number of entries after the match. For example, with FirstCount 5 and a
        ' match at slot 2, slots 3–5 shift to 2–4, slot 5 is reset to 0/-1 and the count drops to
        ' 4.
        count = ClipRegionHelpers.FirstCount - (index + 1) + 1
        Array.Copy(ClipRegionHelpers.FirstCodes, index + 1, ClipRegionHelpers.FirstCodes, index, count)
        Array.Copy(ClipRegionHelpers.FirstTargets, index + 1, ClipRegionHelpers.FirstTargets, index, count)
        ClipRegionHelpers.FirstCodes(ClipRegionHelpers.FirstCount) = 0
        ClipRegionHelpers.FirstTargets(ClipRegionHelpers.FirstCount) = -1
        ClipRegionHelpers.FirstCount -= 1
        Frame.ReleaseSelection(code, target)
        GoTo MarkChanged
RemoveSecond:
        If ClipRegionHelpers.SecondCount = 0 Then Exit Sub
        For index = 1 To ClipRegionHelpers.SecondCount
            If ClipRegionHelpers.SecondCodes(index) = code AndAlso ClipRegionHelpers.SecondTargets(index) = target Then GoTo FoundSecond
        Next
        Exit Sub
FoundSecond:
        count = ClipRegionHelpers.SecondCount - (index + 1) + 1
        Array.Copy(ClipRegionHelpers.SecondCodes, index + 1, ClipRegionHelpers.SecondCodes, index, count)
        Array.Copy(ClipRegionHelpers.SecondTargets, index + 1, ClipRegionHelpers.SecondTargets, index, count)
        ClipRegionHelpers.SecondCodes(ClipRegionHelpers.SecondCount) = 0
        ClipRegionHelpers.SecondTargets(ClipRegionHelpers.SecondCount) = -1
        ClipRegionHelpers.SecondCount -= 1
        GoTo MarkChanged
RemoveThird:
        If ClipRegionHelpers.ThirdCount = 0 Then Exit Sub
        For index = 1 To ClipRegionHelpers.ThirdCount
            If ClipRegionHelpers.ThirdCodes(index) = code AndAlso ClipRegionHelpers.ThirdTargets(index) = target Then GoTo FoundThird
        Next
        Exit Sub
FoundThird:
        count = ClipRegionHelpers.ThirdCount - (index + 1) + 1
        Array.Copy(ClipRegionHelpers.ThirdCodes, index + 1, ClipRegionHelpers.ThirdCodes, index, count)
        Array.Copy(ClipRegionHelpers.ThirdTargets, index + 1, ClipRegionHelpers.ThirdTargets, index, count)
        ClipRegionHelpers.ThirdCodes(ClipRegionHelpers.ThirdCount) = 0
        ClipRegionHelpers.ThirdTargets(ClipRegionHelpers.ThirdCount) = -1
        ClipRegionHelpers.ThirdCount -= 1
        ' Only codes 31 and 32 reach the third list. Code 31 reports a change, while 32 exits
        ' without setting changed.
        If code = 31 Then GoTo MarkChanged
        If code = 32 Then Exit Sub
ClearCurrent:
        ' Only kind 5 codes 41–46 reach this point. Nothing happens unless both the code and the
        ' target match the current pair, and clearing the pair never sets changed.
        If ClipRegionHelpers.CurrentCode <> code Then Exit Sub
        If ClipRegionHelpers.CurrentTarget <> target Then Exit Sub
        ClipRegionHelpers.CurrentCode = 0
        ClipRegionHelpers.CurrentTarget = -1
        If code = 42 OrElse code = 43 OrElse code = 44 OrElse code = 45 OrElse code = 46 Then
            index = ClipRegionHelpers.HistoryCount + 1
            ' Codes 42–46 are appended to the history only while it holds fewer than 6000 entries
            ' and TextLayout.IsPairInTable allows the pair.
            If index > 6000 Then Exit Sub
            TextLayout.IsPairInTable(code, target, allowed)
            If Not allowed Then Exit Sub
            ClipRegionHelpers.HistoryCodes(index) = code
            ClipRegionHelpers.HistoryTargets(index) = target
            ClipRegionHelpers.HistoryCount = index
        End If
        Exit Sub
MarkChanged:
        ' changed is only ever set to True, so the caller must initialise it. It keeps its value
        ' when no list entry was removed.
        changed = True
    End Sub

End Module
