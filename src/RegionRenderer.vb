Imports System.Drawing.Drawing2D

Module RegionRenderer
    Friend Sub RenderRegion(ByVal regionIndex As Integer, ByVal clipRegion As Region)
        Dim cellBounds As Rectangle, cellRect As Rectangle
        Dim drawBackground As Boolean
        Dim visible As Boolean

        ClipRegionHelpers.Graphics2.SetClip(clipRegion, CombineMode.Replace)
        Dim itemIndex As Integer = ClipRegionHelpers.ItemMap(regionIndex)
        visible = TableDefaults.Columns(itemIndex).ShowAxes
        If visible Then
            If Not ClipRegionHelpers.clipEnabled Then
                drawBackground = True
            End If
            If ClipRegionHelpers.clipEnabled Then
                ClipTester.CheckBackground(drawBackground)
            End If
        End If
        If visible Then
            If drawBackground Then
                CellGeometry.GetCellRectangle(2, itemIndex, cellBounds)
            End If
        End If
        DisplayRoutines.GetCellBounds(2, itemIndex, cellRect)
        If visible Then
            If drawBackground Then
                RectangleHelpers.Deflate(1, cellRect)
                ' The background is drawn only outside the adjusted cell rectangle.
                ClipRegionHelpers.Graphics2.SetClip(cellRect, CombineMode.Exclude)
                RectangleHelpers.Deflate(2, cellRect)
                If Not ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then
                    ItemPainter.DrawColoredRect(itemIndex, cellBounds, cellRect)
                    If ClipRegionHelpers.clipEnabled Then
                        NameUtils.AddHitArea(2, itemIndex, 1)
                    End If
                End If
                ' The full region clip is restored before intersecting with the cell.
                ClipRegionHelpers.Graphics2.SetClip(clipRegion, CombineMode.Replace)
            End If
        End If
        If visible Then
            ClipRegionHelpers.Graphics2.SetClip(cellRect, CombineMode.Intersect)
            ' When the cell is not visible in the region, filling and queueing are skipped. Hidden
            ' columns still fill using only the region clip.
            If ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then
                Exit Sub
            End If
        End If
        CellFiller.FillCell(itemIndex, cellRect)
        RenderUtilities.DrawRuledLines(itemIndex, cellRect)
        ' The copy is disposed right after queueing, so the queue must not hold on to it after
        ' the call.
        Dim clipCopy As Region = ClipRegionHelpers.Graphics2.Clip
        ThreadHelper.QueueRegion(regionIndex, clipCopy)
        clipCopy.Dispose()
        clipCopy = Nothing
    End Sub

    Friend Sub OnItemClicked(ByVal item As ItemControl, ByVal e As EventArgs)
        ' Names need at least 3 characters. The first character is ignored, the next two are the
        ' group, and the rest is the item number. Non-numeric parts make CInt throw.
        Dim group As Integer = CInt(item.Name.Substring(1, 2))
        Dim itemNumber As Integer = CInt(item.Name.Substring(3))
        Select Case group
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
            Case 6
            Case 7
            Case 8
            Case 9
            Case 10
        End Select
    End Sub

    Friend Sub InitColorPalette(ByVal selectedIndex As Integer)
        Dim foreColor As Color, backColor As Color
        Dim count As Integer = ClipRegionHelpers.ItemCount
        ' Both arrays are 1-based, and index 0 is left unset.
        BackPalette.Colors = New Color(count) {}
        ForePalette.Colors = New Color(count) {}
        For i As Integer = 1 To count
            ' A selected item takes the selected colors even if it is checked.
            If i = selectedIndex Then
                backColor = SelectedBackStyle.Value
                foreColor = SelectedForeStyle.Value
            End If
            If i <> selectedIndex Then
                If Not ClipRegionHelpers.ItemChecked(i) Then
                    backColor = NormalBackStyle.Value
                    foreColor = NormalForeStyle.Value
                End If
                If ClipRegionHelpers.ItemChecked(i) Then
                    backColor = DrawTileImage.CheckedBack
                    foreColor = TimerState.CheckedFore
                End If
            End If
            BackPalette.Colors(i) = backColor
            ForePalette.Colors(i) = foreColor
        Next i
    End Sub
End Module
