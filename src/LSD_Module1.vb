' Refreshes previews and the canvas, runs the archive dialog, rebuilds caches, scrolls by steps,
' paints item cells, releases cached images, and reads a layer-property block from a binary
' stream. PaintCell draws through ClipRegionHelpers.Graphics2 and reads the slot and page arrays,
' and ReleaseResources disposes their contents. RebuildAll calls ReleaseResources after clearing
' the page cache and before the label and thumbnail caches are rebuilt. ReadLyrProps expects the
' reader to be positioned at the block's version byte.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

Module LSD_Module1

#Region "View refresh"

    ''' <summary>
    ''' Stores the new page number, repaints whichever preview windows are open, then redraws the
    ''' main canvas. With redrawCanvas False the canvas is redrawn only while the preview is open.
    ''' </summary>
    Sub RefreshViews(ByVal page As Integer, ByVal redrawCanvas As Boolean)

        ' The page is set before the repaints so they render the new page.
        CellValue.CurrentPageNumber = page

        If ToolBarState.IsOpen() Then
            With ProjectInfo.ToolBarHost
                .Preview.Invalidate()
                ' Update after Invalidate makes the control paint immediately instead of waiting
                ' for the message loop.
                .Preview.Update()
            End With
        End If

        If PreviewState.IsOpen() Then
            With PreviewForms.Main
                .Preview.Invalidate()
                .Preview.Update()
            End With
        End If

        ' Taken together with the next test, the canvas is redrawn at most once: when redrawCanvas
        ' is True, or when the preview is open.
        If redrawCanvas Then
            SurfaceTools.Redraw(PreviewForms.Main.Canvas)
        End If

        If Not redrawCanvas AndAlso PreviewState.IsOpen() Then
            SurfaceTools.Redraw(PreviewForms.Main.Canvas)
        End If

        AudioPlayback.RefreshStatus()
        CommandStates.SetState(2, 0)

    End Sub

    Sub ShowArchiveDialog()

        Dim result As DialogResult
        Dim size As Integer

        ' The tile view or the layer view is frozen, depending on whether tile drawing is active.
        If DrawTileImage.IsActive Then
            TileView.Freeze()
        End If
        If Not DrawTileImage.IsActive Then
            LayerView.Freeze()
        End If

        ScreenHelper.ContentTree.BeginUpdate()
        ViewState.SetModes(True, False, False)

        ArchiveSettings.Dialog = New ArchiveDialog()
        ArchiveSettings.Dialog.ShowDialog()
        With ArchiveSettings.Dialog
            result = .DialogResult
            size = .SelectedSize
        End With
        ' The result and size are read before disposal, and the dialog is cleared so
        ' ArchiveSettings.Dialog is Nothing outside this call.
        ArchiveSettings.Dialog.Dispose()
        ArchiveSettings.Dialog = Nothing

        If DrawTileImage.IsActive Then
            If result = DialogResult.OK Then
                ViewRenderer.ApplySize(size)
            End If
        Else
            If result = DialogResult.OK Then
                SelectionTools.HideAll()
                CellLayout.Apply(size)
                ViewControl.Restore(False)
            Else
                ViewControl.Restore(True)
            End If
            ' The layer path returns here, so only the tile path reaches the EndUpdate below.
            Exit Sub
        End If

        ' EndUpdate is skipped while updates are suspended.
        If Not UpdateState.IsSuspended Then
            ScreenHelper.ContentTree.EndUpdate()
        End If

    End Sub

    Sub RebuildAll()
        PageCacheTools.ClearCache()
        ReleaseResources()
        LabelCache.Rebuild()
        MainViewHost.Current.ResetScroll()
        ThumbnailCache.Rebuild()
        MainViewHost.Current.UpdateLayout()
        MainViewHost.Current.Redraw()
    End Sub

    ''' <summary>
    ''' CalculateSpacing sets stepCount. When it is below 1, nothing moves and reachedEnd is False.
    ''' </summary>
    Sub ScrollStep(ByVal stepSize As Integer, ByRef reachedEnd As Boolean)

        Dim frame As Integer
        Dim done As Boolean
        Dim stepCount As Integer
        Dim row As Integer
        Dim offset As Integer

        ScoreUpdater.UpdateZoomFactor()
        RenderUtilities.CalculateSpacing(stepSize, CryptoKeys.ImageDefaults, 1.0F, stepCount)
        FileLoader.AdvanceCounters()

        If stepCount >= 1 Then
            ' The step is clamped so position never passes MaxPosition. For example, position 95,
            ' MaxPosition 100 and stepCount 8 give stepCount 5, position 100 and reachedEnd True.
            If ClipboardState.position + stepCount > PageLimits.MaxPosition Then
                stepCount = PageLimits.MaxPosition - ClipboardState.position
            End If
            ClipboardState.position += stepCount
            TextDrawing.AnimateTransition(frame, done)
            row = IndexTable.Rows(ClipboardState.position)
            offset = OffsetTable.Offsets(ClipboardState.position)
            ViewerUtilities.ApplyClipRegion(row, offset)
            ToolbarStrings.ScrolledTotal += stepCount
            ' This condition holds only when position equals MaxPosition.
            If ClipboardState.position >= PageLimits.MaxPosition AndAlso ClipboardState.position = PageLimits.MaxPosition Then
                EndOfDocument.Notify()
                reachedEnd = True
                Exit Sub
            End If
        End If

        reachedEnd = False

    End Sub

#End Region

#Region "Drawing"

    ''' <summary>
    ''' Draws five nested one-pixel edges, each inset one pixel on every side. A width of 100 leaves
    ''' 92 for the innermost edge. Rectangle is a structure passed ByVal, so the caller's rectangle
    ''' is unchanged.
    ''' </summary>
    Sub DrawFrame(ByVal bounds As Rectangle)
        FrameDrawing.DrawEdge(FramePalette.DarkShadow, HighlightBackColor.Light, bounds)
        bounds.Inflate(-1, -1)
        FrameDrawing.DrawEdge(DisabledPalette.Shadow, FontDefaults.Face, bounds)
        bounds.Inflate(-1, -1)
        FrameDrawing.DrawEdge(FramePalette.DarkShadow, FramePalette.DarkShadow, bounds)
        bounds.Inflate(-1, -1)
        FrameDrawing.DrawEdge(FontDefaults.Face, DisabledPalette.Shadow, bounds)
        bounds.Inflate(-1, -1)
        FrameDrawing.DrawEdge(HighlightBackColor.Light, FramePalette.DarkShadow, bounds)
    End Sub

    Sub PaintCell(ByVal index As Integer, ByVal clip As Region)

        Dim cellRect As Rectangle
        Dim bounds As Rectangle
        Dim left As Integer
        Dim kind As Integer
        Dim width As Integer
        Dim imageRect As Rectangle
        Dim hasFrame As Boolean
        Dim captionRect As Rectangle
        Dim slot As Integer
        Dim item As Integer

        ClipRegionHelpers.Graphics2.SetClip(clip, CombineMode.Replace)

        item = ClipRegionHelpers.ItemIndexes(index)
        hasFrame = ItemStore.Items(item).HasFrame
        CellGeometry.GetCellRectangle(3, item, cellRect)
        ' cellRect keeps the full cell for DrawFrame, while bounds is deflated for the interior.
        CellGeometry.GetCellRectangle(3, item, bounds)
        left = bounds.Left
        width = bounds.Width
        ' The bottom 55 pixels form the caption strip. A height of 200 gives a 145-pixel image
        ' area with the caption starting 145 pixels below the top.
        imageRect = New Rectangle(left, bounds.Top, width, bounds.Height - 55)
        captionRect = New Rectangle(left, imageRect.Bottom, width, 55)

        If hasFrame Then
            ' Excluding the once-deflated bounds leaves only the border band in the clip. The
            ' frame and hit area are added only if part of that band is visible. bounds is then
            ' deflated again to become the interior.
            RectangleHelpers.Deflate(1, bounds)
            ClipRegionHelpers.Graphics2.SetClip(bounds, CombineMode.Exclude)
            RectangleHelpers.Deflate(2, bounds)
            If Not ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then
                DrawFrame(cellRect)
                If ClipRegionHelpers.clipEnabled Then
                    NameUtils.AddHitArea(3, item, 1)
                End If
            End If
            ClipRegionHelpers.Graphics2.SetClip(clip, CombineMode.Replace)
        End If

        If hasFrame Then
            ' Painting continues only inside the interior. The method stops if none of it is
            ' visible.
            ClipRegionHelpers.Graphics2.SetClip(bounds, CombineMode.Intersect)
            If ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then
                Exit Sub
            End If
        End If

        CellLayout.DrawBackground(item, bounds)

        ' An item without an image name gets a placeholder. With a name but slot -1, only the
        ' background is drawn.
        If ItemStore.Items(item).ImageName = "" Then
            PlaceholderPainter.Draw(bounds)
        End If

        If ItemStore.Items(item).ImageName <> "" Then
            slot = ClipRegionHelpers.ImageSlots(index)
            If slot <> -1 Then
                ' The Graphics.Clip getter returns a copy, so it can be restored after the image
                ' clip and then disposed.
                Dim savedClip As Region = ClipRegionHelpers.Graphics2.Clip
                ClipRegionHelpers.Graphics2.SetClip(ClipRegionHelpers.ImageClipRects(index), CombineMode.Intersect)
                kind = ClipRegionHelpers.ImageKinds(slot)
                ' A nonzero kind draws a cached page, and kind 0 draws a bitmap fitted to the
                ' image area.
                If kind <> 0 Then
                    PageCacheTools.DrawPage(imageRect, ClipRegionHelpers.SlotPages(slot))
                End If
                If kind = 0 Then
                    ImageHelper.DrawImageFitted(imageRect, ClipRegionHelpers.SlotImages(slot))
                End If
                ClipRegionHelpers.Graphics2.SetClip(savedClip, CombineMode.Replace)
                ' The caption is filled after the clip is restored, so ImageClipRects does not
                ' limit it.
                CellPainter.FillCaption(BannerSettings.DividerColor, captionRect)
                savedClip.Dispose()
                savedClip = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Slot resources are disposed only for kind 11. Each disposed entry is set to Nothing, so a
    ''' repeat call skips it.
    ''' </summary>
    Sub ReleaseResources()

        Dim kind As Integer
        Dim i As Integer

        For i = 1 To ClipRegionHelpers.SlotCount
            kind = ClipRegionHelpers.SlotKinds(i)
            If kind = 11 AndAlso ClipRegionHelpers.SlotResources(i) IsNot Nothing Then
                ClipRegionHelpers.SlotResources(i).Dispose()
                ClipRegionHelpers.SlotResources(i) = Nothing
            End If
        Next

        For i = 1 To ClipRegionHelpers.PageCount
            If ClipRegionHelpers.PageImages(i) IsNot Nothing Then
                ClipRegionHelpers.PageImages(i).Dispose()
                ClipRegionHelpers.PageImages(i) = Nothing
            End If
            If ClipRegionHelpers.PageThumbnails(i) IsNot Nothing Then
                ClipRegionHelpers.PageThumbnails(i).Dispose()
                ClipRegionHelpers.PageThumbnails(i) = Nothing
            End If
        Next

        For i = 1 To ClipRegionHelpers.CachedObjectCount
            If ClipRegionHelpers.CachedObjects(i) IsNot Nothing Then
                ClipRegionHelpers.CachedObjects(i).Dispose()
                ClipRegionHelpers.CachedObjects(i) = Nothing
            End If
        Next

    End Sub

#End Region

#Region "Set and Get .LSD File Data"

    ''' <summary>
    ''' ReDim sets the upper bound, so the array ends up with upperBound + 1 bytes and keeps its
    ''' existing contents.
    ''' </summary>
    Sub ResizeBytes(ByRef bytes() As Byte, ByVal upperBound As Integer)

        ReDim Preserve bytes(upperBound)

    End Sub


    ''' <summary>
    ''' Reads a version byte and then ten entries. Entry 1 maps to property index 1, and entries 2
    ''' to 10 map to indexes 11 to 19; for example, entry 5 maps to 14.
    ''' </summary>
    Sub ReadLyrProps(ByVal reader As System.IO.BinaryReader, ByRef style As TextRenderModule.ControlStyle)

        Dim isPresent As Boolean
        Dim entry As Integer
        Dim entryCount As Integer
        Dim version As Integer
        Dim propertyIndex As Integer

        entryCount = 10

        version = reader.ReadByte()
        ' The version byte is kept in DividerY.
        style.DividerY = version
        style.FillMode = 2
        style.SelectedIndex = 2

        For entry = 1 To entryCount

            If entry = 1 Then
                propertyIndex = entry
            End If

            If entry >= 2 Then
                propertyIndex = 11 + (entry - 2)
            End If

            ' A nonzero byte converts to True. An absent entry reads no further bytes.
            isPresent = reader.ReadByte()
            style.Selected(propertyIndex) = isPresent

            If isPresent Then
                ' Versions 1 and 3 store font and key data on entry 1. Version 1 also stores keys
                ' on later entries, and version 3 blanks the key of entry 2.
                If version = 1 Or version = 3 Then

                    If entry = 1 Then
                        StringIO.ReadString(reader, style.Keys(propertyIndex))
                        StringIO.ReadString(reader, style.FontName)
                        style.Bold = reader.ReadByte()
                        style.Italic = reader.ReadByte()
                        style.FontSize = reader.ReadInt16()
                        ColorIO.ReadColor(reader, style.HighlightColor)
                    End If

                End If

                If version = 1 And entry > 1 Then
                    StringIO.ReadString(reader, style.Keys(propertyIndex))
                End If

                If version = 3 And entry = 2 Then
                    style.Keys(propertyIndex) = ""
                End If

                ' Versions 2 and 4 store a byte, an Int16 and two Singles of position and size for
                ' each present entry.
                If version = 2 Or version = 4 Then
                    style.ItemX(propertyIndex) = reader.ReadByte()
                    style.ItemY(propertyIndex) = reader.ReadInt16()
                    style.ItemWidths(propertyIndex) = reader.ReadSingle()
                    style.ItemHeights(propertyIndex) = reader.ReadSingle()
                End If

                If version = 1 Or version = 2 Then
                    StringIO.ReadString(reader, style.Captions(propertyIndex))
                End If

                ' Every present entry, in any version, ends with a tooltip string and two Int16
                ' indexes. Versions outside 1 to 4 read only these.
                StringIO.ReadString(reader, style.Tooltips(propertyIndex))
                style.ColorIndexes(propertyIndex) = reader.ReadInt16()
                style.ImageIndexes(propertyIndex) = reader.ReadInt16()
            End If

        Next

    End Sub

#End Region
End Module
