' Paints one selected cell, fits a parametric cubic spline, advances a reading position, and
' maintains the parallel selection, target, waypoint, queue and pending lists held in
' ClipRegionHelpers. Each list is a pair of 1-based kind and id arrays with a count.
' BuildLinkIndexes stores, for each entry, the position of its parent in the selection list.
' Deselect closes gaps by shifting later entries down, so stored links can point at a different
' entry until BuildLinkIndexes runs again. Prepare and Restore pair up around painting: Prepare
' saves the clip on Graphics2, and Restore puts it back and releases it.
Imports System.Drawing.Drawing2D

Module RegionPainter
    ''' <summary>
    ''' cellIndex is a position in SelectedIds, not the cell id itself. Painting happens in two
    ''' clipped passes: first the frame band, then the body, which is cut into bands for the body,
    ''' footer and, for kind 7, a middle band.
    ''' </summary>
    Friend Sub PaintCell(ByVal cellIndex As Integer, ByVal clipRegion As Region)
        Dim middleBounds As Rectangle
        Dim slotCount, itemCount As Integer
        Dim caption As String
        Dim bodyBounds, outerBounds, innerBounds, footerBounds As Rectangle
        ' Replacing the clip with the caller's region drops whatever clip was left from earlier
        ' painting, so the frame pass starts from the region alone.
        ClipRegionHelpers.Graphics2.SetClip(clipRegion, CombineMode.Replace)
        Dim kind, mode As Integer
        Dim cellId As Integer = ClipRegionHelpers.SelectedIds(cellIndex)
        mode = ToolbarStrings.Entries(cellId).Mode
        kind = ToolbarStrings.Entries(cellId).Kind
        CellGeometry.GetCellRectangle(5, cellId, outerBounds)
        DisplayRoutines.GetCellBounds(5, cellId, innerBounds)
        ' Excluding the deflated inner box leaves only the band between it and the outer rectangle
        ' visible, so DrawFrame can only touch that band.
        RectangleHelpers.Deflate(1, innerBounds)
        ClipRegionHelpers.Graphics2.SetClip(innerBounds, CombineMode.Exclude)
        ' The second deflate moves the body further inward, leaving a gap between the frame band
        ' and the body.
        RectangleHelpers.Deflate(2, innerBounds)
        'Draw the frame
        If Not ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then
            LSD_Module1.DrawFrame(outerBounds)
        End If
        ' The clip is rebuilt from the caller's region and narrowed to the inner box, so body
        ' drawing cannot spill onto the frame.
        ClipRegionHelpers.Graphics2.SetClip(clipRegion, CombineMode.Replace)
        ClipRegionHelpers.Graphics2.SetClip(innerBounds, CombineMode.Intersect)
        'Draw the main body of the cell
        If Not ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then
            CellLayout.DrawBackground(cellId, innerBounds)
            If kind <> 7 Then
                ' Body takes two thirds of the height, rounded down, and the footer gets the rest:
                ' a height of 100 gives 33 * 2 = 66 for the body and 34 for the footer.
                bodyBounds = New Rectangle(innerBounds.Left, innerBounds.Top, innerBounds.Width, (innerBounds.Height \ 3) * 2)
                footerBounds = New Rectangle(innerBounds.Left, innerBounds.Top + bodyBounds.Height, innerBounds.Width, innerBounds.Height - bodyBounds.Height)
            End If
            If kind = 7 Then
                ' Kind 7 uses three bands. Body and footer each take Height \ 3, and the middle
                ' band gets the remainder: a height of 100 gives 33, 34 and 33.
                bodyBounds = New Rectangle(innerBounds.Left, innerBounds.Top, innerBounds.Width, innerBounds.Height \ 3)
                footerBounds = New Rectangle(innerBounds.Left, innerBounds.Bottom - innerBounds.Height \ 3, innerBounds.Width, innerBounds.Height \ 3)
                middleBounds = New Rectangle(innerBounds.Left, bodyBounds.Bottom, innerBounds.Width, innerBounds.Height - bodyBounds.Height - footerBounds.Height)
                ThreadHelper.GetItemCount(cellId, itemCount)
                ' Mode 2 uses the stored caption and mode 1 builds one from counts. With any other
                ' mode the caption stays Nothing when it reaches DrawBody.
                If mode = 2 Then
                    caption = ToolbarStrings.Entries(cellId).Caption
                End If
                If mode = 1 Then
                    TalkingBookTools.CountValidSlots(cellId, slotCount)
                    ' Either count being zero gives an empty caption. A single slot picks the
                    ' singular or plural item string, and only the final Else branch formats in
                    ' the slot count.
                    If itemCount = 0 Or slotCount = 0 Then
                        caption = ""
                    ElseIf itemCount = 1 And slotCount = 1 Then
                        caption = CaptionStrings.SingleItem
                    ElseIf itemCount > 1 And slotCount = 1 Then
                        caption = PluralStrings.SeveralItems
                    Else
                        If itemCount = 1 Then
                            ' Slot counts 8 and 11 get their own strings, both for one item and
                            ' for several.
                            If slotCount <> 8 And slotCount <> 11 Then
                                caption = CellLabelStrings.SingleItemSlots
                            Else
                                caption = AudioTiming.SingleItemSpecial
                            End If
                        ElseIf itemCount > 1 Then
                            If slotCount <> 8 And slotCount <> 11 Then
                                caption = CountStrings.SeveralItemsSlots
                            Else
                                caption = SplineKnotsX.SeveralItemsSpecial
                            End If
                        End If
                        ' The slot count is passed as text, so 3 slots becomes "3" for
                        ' FormatMessage.
                        caption = TextMeasurer.FormatMessage(caption, slotCount.ToString(), False)
                    End If
                End If
            End If
            ' Kinds 1, 2, 3 and 6 draw the same body with no caption. Only kind 7 passes the built
            ' caption. A kind outside 1 to 7 draws no body, but its footer is still drawn below.
            Select Case kind
                Case 1
                    CellRenderer2.DrawBody(cellId, Nothing, bodyBounds)
                Case 2
                    CellRenderer2.DrawBody(cellId, Nothing, bodyBounds)
                Case 3
                    CellRenderer2.DrawBody(cellId, Nothing, bodyBounds)
                Case 4
                    GaugeDrawing.DrawGauge(cellId, bodyBounds)
                Case 5
                    ImageDrawing.DrawImage(cellId, bodyBounds)
                Case 6
                    CellRenderer2.DrawBody(cellId, Nothing, bodyBounds)
                Case 7
                    CellRenderer2.DrawBody(cellId, caption, bodyBounds)
            End Select
            If kind = 7 Then
                ' Only kind 7 has a middle band, and the progress drawing fills it.
                ProgressDrawing.DrawProgress(cellId, middleBounds)
            End If
            ' Every kind gets a footer, drawn in the band computed for its layout.
            CellRenderer2.DrawFooter(cellId, footerBounds)
            ' The marker is drawn only for kind 7 and only while clipEnabled is set.
            If kind = 7 AndAlso ClipRegionHelpers.clipEnabled Then
                MarkerDrawing.DrawMarker(cellId)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fits a parametric cubic spline: x and y are each splined against the parameter values. The
    ''' second-derivative coefficients go to SplineKnotsX.Coefficients for x and
    ''' ReportLayout.SplineCoefficientsY for y. Arrays are 1-based up to pointCount. Parameters must strictly
    ''' increase, because equal neighbours divide by zero and give Infinity or NaN rather than an
    ''' exception.
    ''' </summary>
    Friend Sub ComputeSplineCoefficients()
        Dim t1 As Single
        Counters.Calls += 1
        Dim sig As Single
        Dim i As Integer
        Dim t2, t0, px, x1, x0 As Single
        Dim pointCount As Integer = SplineData.PointCount
        ' Row 1 fixes the start: a factor of -0.5 with a right side of 0 means twice the first
        ' value plus the second is 0.
        SplineKnotsX.Coefficients(1) = -0.5F
        SignalBuffers.TempX(1) = 0.0F
        ReportLayout.SplineCoefficientsY(1) = -0.5F
        SplineSlopesY.TempY(1) = 0.0F
        Dim y1, y0 As Single
        Dim j As Integer
        Dim y2 As Single
        Dim nextIndex As Integer
        Dim x2 As Single
        Dim prevIndex As Integer = 1
        nextIndex = 3
        ' Forward elimination of the tridiagonal system, with prevIndex and nextIndex tracking i -
        ' 1 and i + 1. During this pass, Coefficients holds elimination factors and the Temp
        ' arrays hold the reduced right-hand sides.
        For i = 2 To pointCount - 1
            Dim py As Single
            x0 = PathPoints.Xs(prevIndex)
            x1 = PathPoints.Xs(i)
            x2 = PathPoints.Xs(nextIndex)
            y0 = VersionPaths2.PointYs(prevIndex)
            y1 = VersionPaths2.PointYs(i)
            y2 = VersionPaths2.PointYs(nextIndex)
            t0 = RichTextDefaults.Parameters(prevIndex)
            t1 = RichTextDefaults.Parameters(i)
            t2 = RichTextDefaults.Parameters(nextIndex)
            ' sig is where t1 falls between t0 and t2. For example, t = 0, 1, 3 gives sig = 1/3.
            sig = (t1 - t0) / (t2 - t0)
            ' Pivot of row i after eliminating the row above. With sig = 1/3 and a factor of -0.5,
            ' px = 2 - 1/6 = 11/6, so the factor of row 2 becomes (1/3 - 1) / (11/6) = -4/11. px
            ' and py start from the same values and use the same sig, so they stay equal.
            px = sig * SplineKnotsX.Coefficients(prevIndex) + 2.0F
            py = sig * ReportLayout.SplineCoefficientsY(prevIndex) + 2.0F
            SplineKnotsX.Coefficients(i) = (sig - 1.0F) / px
            ReportLayout.SplineCoefficientsY(i) = (sig - 1.0F) / py
            ' Right side is six times the second divided difference of x over [t0, t2], minus sig
            ' times the previous reduced right side, divided by the pivot.
            SignalBuffers.TempX(i) = (6.0F * ((x2 - x1) / (t2 - t1) - (x1 - x0) / (t1 - t0)) / (t2 - t0) - sig * SignalBuffers.TempX(prevIndex)) / px
            SplineSlopesY.TempY(i) = (6.0F * ((y2 - y1) / (t2 - t1) - (y1 - y0) / (t1 - t0)) / (t2 - t0) - sig * SplineSlopesY.TempY(prevIndex)) / py
            prevIndex += 1
            nextIndex += 1
        Next i
        ' The last point's value comes from the last eliminated row and the end condition that
        ' mirrors row 1 (twice the last value plus the one before it is 0). With fewer than two
        ' points this reads index 0.
        SplineKnotsX.Coefficients(pointCount) = -SignalBuffers.TempX(pointCount - 1) / (SplineKnotsX.Coefficients(pointCount - 1) + 2.0F)
        ReportLayout.SplineCoefficientsY(pointCount) = -SplineSlopesY.TempY(pointCount - 1) / (ReportLayout.SplineCoefficientsY(pointCount - 1) + 2.0F)
        ' Back substitution from the end turns each stored factor into the solved second
        ' derivative, using the value already found for j + 1.
        For j = pointCount - 1 To 1 Step -1
            SplineKnotsX.Coefficients(j) = SplineKnotsX.Coefficients(j) * SplineKnotsX.Coefficients(j + 1) + SignalBuffers.TempX(j)
            ReportLayout.SplineCoefficientsY(j) = ReportLayout.SplineCoefficientsY(j) * ReportLayout.SplineCoefficientsY(j + 1) + SplineSlopesY.TempY(j)
        Next j
    End Sub
    ''' <summary>
    ''' Advances the reading position by the step count computed for the cell and reports whether
    ''' the end was reached. EndOfDocument.Notify runs only on that exact arrival.
    ''' </summary>
    Friend Sub TryAdvanceCursor(ByVal cellId As Integer, ByRef reachedEnd As Boolean)
        Dim stepCount As Integer
        Dim animated As Boolean
        Dim row As Integer
        Counters.Calls += 1
        Counters.Scale += 1.0F
        ' Runs before CalculateSpacing, which reads ZoomState.Factor to work out the step count.
        ScoreUpdater.UpdateZoomFactor()
        RenderUtilities.CalculateSpacing(cellId, CursorSettings.StepSize, ZoomState.Factor, stepCount)
        FileLoader.AdvanceCounters()
        ' A step count below 1 leaves the position unchanged and falls through to reachedEnd =
        ' False.
        If stepCount >= 1 Then
            ' The step is clamped so the position never passes MaxPosition. Position 95 with step
            ' 10 and maximum 100 becomes step 5, landing exactly on 100 and reporting the end.
            ' TotalSteps adds the clamped step.
            If ClipboardState.position + stepCount > DocumentBounds.MaxPosition Then
                stepCount = DocumentBounds.MaxPosition - ClipboardState.position
            End If
            ClipboardState.position += stepCount
            TextDrawing.AnimateTransition(cellId, animated)
            ' IndexTable maps the new position to the column and row whose clip region is applied.
            Dim column As Integer = IndexTable.Columns(ClipboardState.position)
            row = IndexTable.Rows(ClipboardState.position)
            ViewerUtilities.ApplyClipRegion(column, row)
            ReadingStats.TotalSteps += stepCount
            ' End is reported only when the position equals MaxPosition. A move that stops short
            ' returns False.
            If ClipboardState.position >= DocumentBounds.MaxPosition AndAlso ClipboardState.position = DocumentBounds.MaxPosition Then
                EndOfDocument.Notify()
                reachedEnd = True
                Exit Sub
            End If
        End If
        reachedEnd = False
    End Sub
    ''' <summary>
    ''' For each queued, target and waypoint entry, and the pending entry, looks up the parent kind
    ''' and id from the table that matches the entry's kind. It then stores the 1-based index of the
    ''' first selected entry with that parent. When nothing matches, the existing link is left
    ''' unchanged.
    ''' </summary>
    Friend Sub BuildLinkIndexes()
        UsageCounters.LinkBuilds += 1
        Metrics.Weight += 1.0F
        Dim isUnit As Boolean
        Dim kind, parentId, i, parentKind As Integer
        Dim isStructure As Boolean
        Dim id, j As Integer
        'Link the queued entries to the selection list
        For i = 1 To ClipRegionHelpers.QueuedCount
            kind = ClipRegionHelpers.QueuedKinds(i)
            id = ClipRegionHelpers.QueuedIds(i)
            ' Kind 11 is tested before the unit and structure flags, so it always reads from
            ' FontStyleTable.
            KindInfo.Classify(kind, isUnit, isStructure)
            If kind = 11 Then
                parentKind = FontStyleTable.FontEntries(id).ParentKind
                parentId = FontStyleTable.FontEntries(id).ParentId
            ElseIf isUnit Then
                parentKind = FontCatalog.Items(id).ParentKind
                parentId = FontCatalog.Items(id).ParentId
            ElseIf isStructure Then
                parentKind = ListCache.Items(id).ParentKind
                parentId = ListCache.Items(id).ParentId
            End If
            ' A linear search in which the first match wins, so a parent listed twice in the
            ' selection always links to its earlier copy.
            For j = 1 To ClipRegionHelpers.SelectedCount
                If ClipRegionHelpers.SelectedKinds(j) = parentKind AndAlso ClipRegionHelpers.SelectedIds(j) = parentId Then
                    ClipRegionHelpers.QueuedLinks(i) = j
                    Exit For
                End If
            Next j
        Next i
        For i = 1 To ClipRegionHelpers.TargetCount
            kind = ClipRegionHelpers.TargetKinds(i)
            id = ClipRegionHelpers.TargetIds(i)
            ' Targets pick their parent table by exact kind: 21 fonts-style entries, 22 paths, 23
            ' catalog items, 24 shapes.
            If kind = 21 Then
                parentKind = FontStyleTable.FontEntries(id).ParentKind
                parentId = FontStyleTable.FontEntries(id).ParentId
            ElseIf kind = 22 Then
                parentKind = PathCache.Items(id).ParentKind
                parentId = PathCache.Items(id).ParentId
            ElseIf kind = 23 Then
                parentKind = FontCatalog.Items(id).ParentKind
                parentId = FontCatalog.Items(id).ParentId
            ElseIf kind = 24 Then
                parentKind = ShapeFileFormat.Shapes(id).ParentKind
                parentId = ShapeFileFormat.Shapes(id).ParentId
            End If
            For j = 1 To ClipRegionHelpers.SelectedCount
                If ClipRegionHelpers.SelectedKinds(j) = parentKind AndAlso ClipRegionHelpers.SelectedIds(j) = parentId Then
                    ClipRegionHelpers.TargetLinks(i) = j
                    Exit For
                End If
            Next j
        Next i
        For i = 1 To ClipRegionHelpers.WaypointCount
            kind = ClipRegionHelpers.WaypointKinds(i)
            id = ClipRegionHelpers.WaypointIds(i)
            ' Both waypoint kinds take their parent from FontCatalog.
            If kind = 31 Then
                parentKind = FontCatalog.Items(id).ParentKind
                parentId = FontCatalog.Items(id).ParentId
            ElseIf kind = 32 Then
                parentKind = FontCatalog.Items(id).ParentKind
                parentId = FontCatalog.Items(id).ParentId
            End If
            For j = 1 To ClipRegionHelpers.SelectedCount
                If ClipRegionHelpers.SelectedKinds(j) = parentKind AndAlso ClipRegionHelpers.SelectedIds(j) = parentId Then
                    ClipRegionHelpers.WaypointLinks(i) = j
                    Exit For
                End If
            Next j
        Next i
        'Link the pending entry
        If ClipRegionHelpers.PendingKind <> 0 Then
            kind = ClipRegionHelpers.PendingKind
            id = ClipRegionHelpers.PendingId
            KindInfo.Classify(kind, isUnit, isStructure)
            If isUnit Then
                parentKind = FontCatalog.Items(id).ParentKind
                parentId = FontCatalog.Items(id).ParentId
            ElseIf isStructure Then
                parentKind = ListCache.Items(id).ParentKind
                parentId = ListCache.Items(id).ParentId
            End If
            For j = 1 To ClipRegionHelpers.SelectedCount
                If ClipRegionHelpers.SelectedKinds(j) = parentKind AndAlso ClipRegionHelpers.SelectedIds(j) = parentId Then
                    ClipRegionHelpers.PendingLink = j
                    Exit For
                End If
            Next j
        End If
    End Sub
    ''' <summary>
    ''' The kind range chooses the list: 1 to 7 selection, 21 to 24 targets, 31 and 32 waypoints, 41
    ''' to 46 the single pending entry. Only the first matching pair is removed. A kind outside
    ''' these ranges only bumps the counter.
    ''' </summary>
    Friend Sub Deselect(ByVal kind As Integer, ByVal id As Integer)
        Dim inTable As Boolean
        DocumentExportOptions.DeselectCount += 1
        Dim index, remaining As Integer
        Dim items As Array
        Select Case kind
            Case 1 To 7
                If ClipRegionHelpers.SelectedCount = 0 Then Exit Sub
                For index = 1 To ClipRegionHelpers.SelectedCount
                    If ClipRegionHelpers.SelectedKinds(index) = kind AndAlso ClipRegionHelpers.SelectedIds(index) = id Then Exit For
                Next index
                If index > ClipRegionHelpers.SelectedCount Then Exit Sub
                ' remaining is count - index, the number of entries after the match. With a count
                ' of 5 and a match at 2, entries 3 to 5 move to 2 to 4; a match at the last slot
                ' copies nothing.
                remaining = ClipRegionHelpers.SelectedCount - (index + 1) + 1
                items = ClipRegionHelpers.SelectedKinds
                ' items refers to the list's own array, so the copy shifts entries in place.
                ' Array.Copy handles the overlapping source and destination ranges.
                Array.Copy(items, index + 1, items, index, remaining)
                items = ClipRegionHelpers.SelectedIds
                Array.Copy(items, index + 1, items, index, remaining)
                ' After shifting, the now-duplicated last slot is reset to kind 0 and id -1 before
                ' the count drops.
                ClipRegionHelpers.SelectedKinds(ClipRegionHelpers.SelectedCount) = 0
                ClipRegionHelpers.SelectedIds(ClipRegionHelpers.SelectedCount) = -1
                ClipRegionHelpers.SelectedCount -= 1
                ' Only removal from the selection list calls ReleaseSelection.
                Frame.ReleaseSelection(kind, id)
            Case 21 To 24
                If ClipRegionHelpers.TargetCount = 0 Then
                    ' An empty list or a missing pair calls IsPairInTable and returns without
                    ' changing any list.
                    TextLayout.IsPairInTable(kind, id, inTable)
                    Exit Sub
                End If
                For index = 1 To ClipRegionHelpers.TargetCount
                    If ClipRegionHelpers.TargetKinds(index) = kind AndAlso ClipRegionHelpers.TargetIds(index) = id Then Exit For
                Next index
                If index > ClipRegionHelpers.TargetCount Then
                    TextLayout.IsPairInTable(kind, id, inTable)
                    Exit Sub
                End If
                remaining = ClipRegionHelpers.TargetCount - (index + 1) + 1
                items = ClipRegionHelpers.TargetKinds
                Array.Copy(items, index + 1, items, index, remaining)
                items = ClipRegionHelpers.TargetIds
                Array.Copy(items, index + 1, items, index, remaining)
                ClipRegionHelpers.TargetKinds(ClipRegionHelpers.TargetCount) = 0
                ClipRegionHelpers.TargetIds(ClipRegionHelpers.TargetCount) = -1
                ClipRegionHelpers.TargetCount -= 1
            Case 31, 32
                If ClipRegionHelpers.WaypointCount = 0 Then
                    TextLayout.IsPairInTable(kind, id, inTable)
                    Exit Sub
                End If
                For index = 1 To ClipRegionHelpers.WaypointCount
                    If ClipRegionHelpers.WaypointKinds(index) = kind AndAlso ClipRegionHelpers.WaypointIds(index) = id Then Exit For
                Next index
                If index > ClipRegionHelpers.WaypointCount Then
                    TextLayout.IsPairInTable(kind, id, inTable)
                    Exit Sub
                End If
                remaining = ClipRegionHelpers.WaypointCount - (index + 1) + 1
                items = ClipRegionHelpers.WaypointKinds
                Array.Copy(items, index + 1, items, index, remaining)
                items = ClipRegionHelpers.WaypointIds
                Array.Copy(items, index + 1, items, index, remaining)
                ClipRegionHelpers.WaypointKinds(ClipRegionHelpers.WaypointCount) = 0
                ClipRegionHelpers.WaypointIds(ClipRegionHelpers.WaypointCount) = -1
                ClipRegionHelpers.WaypointCount -= 1
            Case 41 To 46
                ' The pending entry is cleared only when both kind and id match. Otherwise only
                ' IsPairInTable runs.
                If ClipRegionHelpers.PendingKind <> kind OrElse ClipRegionHelpers.PendingId <> id Then
                    TextLayout.IsPairInTable(kind, id, inTable)
                Else
                    ClipRegionHelpers.PendingKind = 0
                    ClipRegionHelpers.PendingId = -1
                    ' Kind 41 is simply cleared. Kinds 42 to 46 are also appended to the queue
                    ' when it holds fewer than 6000 entries and IsPairInTable reports the pair. If
                    ' either check fails, the pending entry is still gone.
                    If kind = 42 OrElse kind = 43 OrElse kind = 44 OrElse kind = 45 OrElse kind = 46 Then
                        index = ClipRegionHelpers.QueuedCount + 1
                        'Queue the entry as the last operation
                        If index <= 6000 Then
                            TextLayout.IsPairInTable(kind, id, inTable)
                            If Not inTable Then Exit Sub
                            ClipRegionHelpers.QueuedKinds(index) = kind
                            ClipRegionHelpers.QueuedIds(index) = id
                            ClipRegionHelpers.QueuedCount = index
                        End If
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Each call adds one to Counter.PageCount and changes nothing else.
    ''' </summary>
    Friend Sub IncrementCounter(ByVal values() As Integer, ByVal weights() As Single, ByRef text As String)
        Counter.PageCount += 1
    End Sub

    ''' <summary>
    ''' The clip Graphics2 had before Prepare; Restore puts it back.
    ''' </summary>
    Friend PreparedClip As Region

    ''' <summary>
    ''' Saves the clip on Graphics2 and limits painting to the item's box on the layout grid.
    ''' </summary>
    Friend Sub Prepare(ByVal kind As Integer, ByVal index As Integer)
        Dim bounds As Rectangle
        ' Any clip saved by an earlier Prepare is disposed first. A second Prepare without a
        ' Restore saves the first item's box, so the later Restore returns to that box.
        If preparedClip IsNot Nothing Then preparedClip.Dispose()
        preparedClip = ClipRegionHelpers.Graphics2.Clip
        CellGeometry.GetCellRectangle(kind, index, bounds)
        ' Replace rather than Intersect, so the item's box does not depend on the clip that was
        ' just saved.
        ClipRegionHelpers.Graphics2.SetClip(bounds, CombineMode.Replace)
    End Sub

    ''' <summary>
    ''' Puts back the clip saved by Prepare, before item index is marked with value. Without a
    ''' saved clip the clip is left as it is.
    ''' </summary>
    Friend Sub Restore(ByVal index As Integer, ByVal value As Integer)
        ' After one restore the field is Nothing, so a second Restore does nothing.
        If preparedClip Is Nothing Then Exit Sub
        ClipRegionHelpers.Graphics2.SetClip(preparedClip, CombineMode.Replace)
        preparedClip.Dispose()
        preparedClip = Nothing
    End Sub

    ''' <summary>
    ''' Repaints object id of the given kind inside region, on the active layer. region is the
    ''' caller's copy and is disposed here; index is the object's place in its list.
    ''' </summary>
    Friend Sub RestoreRegion(ByVal id As Integer, ByVal kind As Integer, ByVal index As Integer, ByVal region As Region)
        ClipRegionHelpers.Graphics2.SetClip(region, CombineMode.Replace)
        ImageRenderer.DrawRegion(kind, id, DrawingSettings.ActiveLayer, region)
        ' The region is disposed right after drawing, so the caller must not use it again after
        ' this call.
        region.Dispose()
    End Sub
End Module
