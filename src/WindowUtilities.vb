''' <summary>
''' Holds shared window and drawing helpers that read and write state kept in other modules. It
''' sizes a scroll bar to the row count, converts a value by a pen style's scale mode with a floor,
''' and copies default styles. It builds a GDI+ region for a cell by type: a fixed square, an
''' infinite region, the union of a segment group's rectangles, a delegated shape, or padded cell
''' bounds that may be rotated. It also paints highlight rectangles and disposes cached bitmaps.
''' </summary>
Friend Module WindowUtilities
    Friend Sub ConfigureScrollBar(ByVal scrollBar As System.Windows.Forms.ScrollBar)
        Dim smallChange As Integer
        Dim largeChange As Integer

        smallChange = 1
        largeChange = 10

        With scrollBar
            .Minimum = ScrollLimits.Minimum
            ' The highest value a user can scroll to is Maximum - LargeChange + 1, so this makes
            ' it equal RowCount; for 50 rows, Maximum is 59 and the top reachable value is 50.
            .Maximum = SelectionBounds.RowCount + largeChange - 1
            .SmallChange = smallChange
            .LargeChange = largeChange

            ' Pulls a value left over from a larger row count back to the new top reachable value.
            If .Value > .Maximum - .LargeChange + 1 Then
                .Value = .Maximum - .LargeChange + 1
            End If

        End With
        ScrollState.ScrollDepth = 0
    End Sub

    ''' <summary>
    ''' Mode 1 multiplies by the metric width and divides by UnitSize, and mode 2 only divides by
    ''' UnitSize; for example, value 20, width 3 and UnitSize 10 give 6. Any other mode leaves
    ''' result as passed in.
    ''' </summary>
    Friend Sub ScaleAndClamp(ByVal index As Integer, ByVal value As Integer, ByRef result As Integer, ByVal minimum As Integer)
        Dim scaleMode, metricIndex As Integer

        With FontCatalog.PenStyles(index)
            scaleMode = .ScaleMode
            metricIndex = .MetricIndex
        End With

        If scaleMode = 1 Then result = CInt(CSng(value * FontCatalog.Metrics(metricIndex).Width / ClipRegionHelpers.UnitSize))
        If scaleMode = 2 Then result = CInt(CSng(value / ClipRegionHelpers.UnitSize))
        ' The floor applies in every mode, including when result was not recomputed.
        If result < minimum Then result = minimum
    End Sub

    Friend Sub SetCurrentStyles(ByRef styles As ChartStyles.SeriesStyleArrays)

        ' Overwrites the caller's styles with the defaults.
        StyleHelpers.CopyStyles(ClipRegionHelpers.DefaultStyles, styles)

    End Sub

    Friend Sub AllocateVisitedFlags(ByVal upperBound As Integer)

        ' ReDim without Preserve discards the old flags and gives elements 0 through upperBound,
        ' all False.
        ReDim ClipRegionHelpers.VisitedFlags(upperBound)

    End Sub

    Friend Sub BuildCellRegion(ByVal cellType As Integer, ByVal index As Integer, ByRef region As System.Drawing.Region)
        Dim left, top, width As Single
        Dim segmentGroup As Integer
        Dim height As Single
        Dim lastRect, angle As Integer
        Dim bounds As System.Drawing.Rectangle
        Dim matrix As System.Drawing.Drawing2D.Matrix
        Dim center As System.Drawing.PointF
        Dim firstRect As Integer
        Dim isRotated As Boolean
        Dim rectIndex, segmentIndex As Integer

        Select Case cellType
            ' Types 11 and 21 fall through to the padded-bounds path below.
            Case 11, 21
            Case 22
                region = New System.Drawing.Region(New System.Drawing.Rectangle(10, 10, 10, 10))
                Exit Sub
            Case 24
                ' The parameterless Region constructor gives an infinite region, not an empty one.
                region = New System.Drawing.Region()
                Exit Sub
            Case 41, 42, 43
                ' Finds the group of the first matching segment, then checks the pending cell; if
                ' neither matches, segmentGroup stays 0 and group 0's rectangles are used.
                For segmentIndex = 1 To ClipRegionHelpers.SegmentCount
                    If ClipRegionHelpers.SegmentCellTypes(segmentIndex) = cellType AndAlso ClipRegionHelpers.SegmentCellIndexes(segmentIndex) = index Then
                        segmentGroup = ClipRegionHelpers.SegmentGroups(segmentIndex)
                        GoTo GroupFound
                    End If
                Next
                If ClipRegionHelpers.PendingCellType = cellType AndAlso ClipRegionHelpers.PendingCellIndex = index Then
                    segmentGroup = ClipRegionHelpers.PendingGroup
                End If
GroupFound:
                firstRect = ClipRegionHelpers.GroupFirstRect(segmentGroup)
                lastRect = ClipRegionHelpers.GroupLastRect(segmentGroup)
                bounds = ClipRegionHelpers.SegmentRects(firstRect)
                ' The union is a bounding rectangle, so gaps between segments are included.
                For rectIndex = firstRect + 1 To lastRect
                    bounds = System.Drawing.Rectangle.Union(bounds, ClipRegionHelpers.SegmentRects(rectIndex))
                Next
                region = New System.Drawing.Region(bounds)
                Exit Sub
            Case 23, 31, 32, 44, 45, 46
                ShapeRegions.BuildShapeRegion(cellType, index, region)
                Exit Sub
        End Select

        CellGeometry.GetCellBounds(cellType, index, left, top, width, height)
        ' Each side is grown to at least 6 before the region is made.
        If width < 6 Then width = 6
        If height < 6 Then height = 6

        region = New System.Drawing.Region(New System.Drawing.RectangleF(left, top, width, height))

        ' The font entry is looked up by index whatever the cell type is.
        isRotated = FontStyleTable.FontEntries(index).IsRotated
        angle = FontStyleTable.FontEntries(index).Mode
        If Not isRotated OrElse angle = 0 Then Exit Sub

        ' Mode is negated and the region is rotated about the cell center, so 30 rotates by -30
        ' degrees. The matrix can be disposed because Transform applies it at once.
        angle = -angle
        center = MediaPlaybackHelpers.GetRectCenter(cellType, index)
        matrix = New System.Drawing.Drawing2D.Matrix()
        matrix.RotateAt(angle, center)
        region.Transform(matrix)
        matrix.Dispose()
    End Sub

    Friend Sub PaintRectangles(ByVal firstRectangle As System.Drawing.Rectangle, ByVal secondRectangle As System.Drawing.Rectangle)
        RectanglePainter.FillRectangles(PreviewSettings.HighlightColor, firstRectangle, secondRectangle)
    End Sub

    Friend Sub ReleaseResources()
        Dim bitmapIndex As Integer

        ' Bitmaps 1 through BitmapCount are disposed and cleared, then the count and cursor go
        ' back to 0 and the selection is reset.
        For bitmapIndex = 1 To ClipRegionHelpers.BitmapCount
            If ClipRegionHelpers.Bitmaps(bitmapIndex) IsNot Nothing Then
                ClipRegionHelpers.Bitmaps(bitmapIndex).Dispose()
                ClipRegionHelpers.Bitmaps(bitmapIndex) = Nothing
            End If
        Next

        ClipRegionHelpers.BitmapCount = 0
        ClipRegionHelpers.BitmapCursor = 0

        SelectionHelpers.SetSelection(0, 0)
    End Sub
End Module
