Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports System.Drawing.Drawing2D

Module TileDrawing

    ' Draws one tile inside the given region: frame, background and image
    Friend Sub DrawTileClipped(ByVal tileIndex As Integer, ByVal clipRegion As Region)
        Dim drawOverlay As Boolean
        Dim frameRectangle As Rectangle
        Dim cellRectangle As Rectangle
        Dim frameVisible As Boolean
        ' Start from the tile's whole region, because the frame step below narrows the clip with
        ' Exclude and must be able to put it back.
        ClipRegionHelpers.Graphics2.SetClip(clipRegion, CombineMode.Replace)
        Dim hasFrame As Boolean
        Dim imageIndex As Integer
        Dim styleIndex As Integer = ClipRegionHelpers.TileStyleIndex(tileIndex)
        hasFrame = TileStyles.Styles(styleIndex).HasFrame
        If hasFrame Then
            ' With clipping off the frame always counts as visible; with clipping on,
            ' TestFrameVisible decides.
            If Not ClipRegionHelpers.clipEnabled Then
                frameVisible = True
            End If
            If ClipRegionHelpers.clipEnabled Then
                ClipTester.CheckBackground(frameVisible)
            End If
        End If
        If hasFrame AndAlso frameVisible Then
            CellGeometry.GetCellRectangle(1, styleIndex, frameRectangle)
        End If
        DisplayRoutines.GetCellBounds(1, styleIndex, cellRectangle)
        If hasFrame AndAlso frameVisible Then
            ' The cell is shrunk once before excluding it, so the frame paints only outside the
            ' cell. It is shrunk again afterwards, and that smaller rectangle bounds the
            ' background and image.
            RectangleHelpers.Deflate(1, cellRectangle)
            ClipRegionHelpers.Graphics2.SetClip(cellRectangle, CombineMode.Exclude)
            RectangleHelpers.Deflate(2, cellRectangle)
            If Not ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then
                LSD_Module1.DrawFrame(frameRectangle)
                If ClipRegionHelpers.clipEnabled Then
                    NameUtils.AddHitArea(1, styleIndex, 1)
                End If
            End If
            ' Undo the Exclude so the later Intersect starts from the full tile region again.
            ClipRegionHelpers.Graphics2.SetClip(clipRegion, CombineMode.Replace)
        End If
        If hasFrame Then
            ' When the cell lies wholly outside the clip, return before the background is filled.
            ClipRegionHelpers.Graphics2.SetClip(cellRectangle, CombineMode.Intersect)
            If ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then
                Exit Sub
            End If
        End If
        BackgroundPainter.FillBackground(styleIndex, cellRectangle)
        imageIndex = ClipRegionHelpers.TileImageIndex(tileIndex)
        ' The three branches below do not overlap: -1 gets a placeholder, a nonzero image kind
        ' only gets its caption drawn, and only kind 0 is drawn here and gets the overlay.
        If imageIndex = -1 Then
            PlaceholderPainter.Draw(cellRectangle)
            drawOverlay = False
        End If
        If imageIndex <> -1 AndAlso ClipRegionHelpers.ImageKinds(imageIndex) <> 0 Then
            ImageRenderer2.DrawCaption(imageIndex, cellRectangle)
            drawOverlay = False
        End If
        If imageIndex <> -1 AndAlso ClipRegionHelpers.ImageKinds(imageIndex) = 0 Then
            BinaryCodec.DrawTransformedTile(tileIndex)
            drawOverlay = True
        End If
        If drawOverlay Then
            ' The overlay gets its own copy of the current clip, which is disposed once the
            ' overlay returns.
            Dim clipCopy As Region = ClipRegionHelpers.Graphics2.Clip
            OverlayPainter.DrawOverlay(tileIndex, clipCopy)
            clipCopy.Dispose()
            clipCopy = Nothing
        End If
    End Sub

    Friend Sub ResetTreeSelection()
        TreeSelectionState.HasSelection = False
    End Sub

    ' Finds the first node (depth first) whose tag holds a value
    Friend Sub FindFirstTaggedNode(ByVal nodes As TreeNodeCollection, ByRef foundNode As TreeNode)
        Dim node As TreeNode
        For Each node In nodes
            With node
                If .Tag.ToString().Length > 0 Then
                    foundNode = node
                    Exit Sub
                End If
                If .Nodes.Count > 0 Then
                    FindFirstTaggedNode(.Nodes, foundNode)
                End If
                ' Stop as soon as a nested call has found a match, so the first hit in depth-first
                ' order wins.
                If foundNode IsNot Nothing Then
                    Exit Sub
                End If
            End With
        Next
    End Sub

    Friend Sub CreateTilePen(ByVal tileIndex As Integer, ByVal fromFrame As Boolean, ByVal fromList As Boolean, ByVal dashMode As Integer, ByRef tilePen As Pen)
        Dim lineWidth As Integer
        Dim dashStyle As Integer
        If fromFrame Then
            WindowUtilities.ScaleAndClamp(tileIndex, TileStyles.FrameStyles(tileIndex).LineWidth, lineWidth, 8)
            dashStyle = TileStyles.FrameStyles(tileIndex).DashStyle
        End If
        ' If both flags are set, the list values replace the frame values. If neither is set,
        ' width 0 and dash style 0 are passed on.
        If fromList Then
            ChartHelpers.ComputeSectionSize(tileIndex, ListCache.Entries(tileIndex).LineWidth, lineWidth, 8)
            dashStyle = ListCache.Entries(tileIndex).DashStyle
        End If
        TextLayout.ApplyDashPattern(dashMode, lineWidth, dashStyle, tilePen)
    End Sub

    Friend Sub AdvanceFrameCounter(ByVal frameIndex As Integer, ByRef finished As Boolean)
        FrameTimer.Advance(frameIndex, finished)
    End Sub

    ' Reads the row and column tables of a tile from a binary stream
    Friend Sub ReadTileHeader(ByVal reader As BinaryReader, ByRef header As ChartStyles.SeriesStyleArrays)
        Dim tile As ChartStyles.SeriesStyleArrays
        Dim buffer As Byte()
        buffer = reader.ReadBytes(2)
        If buffer.Length <> 2 Then
            ' A short read raises 3003, and a count outside 1 to 500 raises 4010. Either error
            ' leaves header untouched, because it is assigned only at the end.
            Err.Raise(3003)
        End If
        Dim columnCount, column As Integer
        Dim rowCount As Integer = BitConverter.ToInt16(buffer, 0)
        If rowCount < 1 OrElse rowCount > 500 Then
            Err.Raise(4010)
        End If
        buffer = reader.ReadBytes(2)
        If buffer.Length <> 2 Then
            Err.Raise(3003)
        End If
        columnCount = BitConverter.ToInt16(buffer, 0)
        If columnCount < 1 OrElse columnCount > 500 Then
            Err.Raise(4010)
        End If
        ' The third 16-bit field is read and checked for length but not used.
        buffer = reader.ReadBytes(2)
        If buffer.Length <> 2 Then
            Err.Raise(3003)
        End If
        ' The arrays are read in file order, so this sequence must match the stream layout.
        ChartHelpers.AllocateStyleArrays(tile, rowCount, columnCount)
        ChartDataModule.ReadValues(reader, 1, rowCount, tile.Values)
        ChartDataModule.ReadValues(reader, 2, rowCount, tile.Offsets)
        ChartDataModule.ReadValues(reader, 2, rowCount, tile.Steps)
        ViewerUtilities.ReadFloatArray(reader, columnCount, tile.ScalesX)
        ViewerUtilities.ReadFloatArray(reader, columnCount, tile.ScalesY)
        ChartDataModule.ReadValues(reader, 1, columnCount, tile.Kinds)
        ' Column flags are not stored in the stream and start cleared for columns 1 to
        ' columnCount.
        For column = 1 To columnCount
            tile.Orders(column) = 0
        Next
        StyleHelpers.CopyStyles(header, tile)
    End Sub

End Module
