' Colours, repaints and draws the items of a slot-based layout, sharing state through module-level
' arrays and flags in other modules. FillItemColors fills per-item foreground and background
' colour arrays according to the active mode flags. RepaintItem marks which items count as
' selected, calls FillItemColors, builds a clip region for one item and draws and refreshes only
' that region, then shrinks the selection array again. The remaining routines check the screen
' work area, flip or rotate point arrays, scale the zoom factor, and draw an item's image or text
' label on the shared Graphics2 surface.
Imports System.Drawing.Drawing2D

Friend Module ScoreUpdater
    ''' <summary>
    ''' Each array gets count + 1 entries; items use indices 1..count and index 0 is left unused.
    ''' The mode blocks run in order, so if several flags are set the last matching block decides
    ''' the colours. Example: count 3, selectedIndex 2, Marked(3) True gives item 1 track/shade,
    ''' item 2 selected/highlight and item 3 active colours. If neither IsLive nor SingleMode holds,
    ''' every entry keeps the default Color value.
    ''' </summary>
    Friend Sub FillItemColors(ByVal selectedIndex As Integer)
        Dim backColor As Color
        Dim foreColor As Color
        Dim groupIndex As Integer
        Dim flagged As Boolean
        Dim i As Integer
        Dim count As Integer = ClipRegionHelpers.PixelCount
        ColorBuffers.ForeColors = New Color(count) {}
        ThemeSettings.BackColors = New Color(count) {}
        If OutputMode.IsLive Then
            If FileTypeExtensions.FileExtensions Then
                For i = 1 To count
                    If (i = selectedIndex) Then
                        foreColor = GraphicDefaults.SelectedForeColor
                        backColor = HighlightBackColor.Color
                    End If
                    ' A marked item that is not the selected one gets the active pair; the
                    ' selected item always gets the highlight pair, whether or not it is marked.
                    If (i <> selectedIndex) Then
                        If Not ClipRegionHelpers.Marked(i) Then
                            foreColor = TrackDefaults.ForeColor
                            backColor = Counters.ShadeColor
                        End If
                        If ClipRegionHelpers.Marked(i) Then
                            foreColor = ActiveColors.ForeColor
                            backColor = ActiveShades.BackColor
                        End If
                    End If
                    ColorBuffers.ForeColors(i) = foreColor
                    ThemeSettings.BackColors(i) = backColor
                Next
            End If
            If GroupMode.Active Then
                ' The group index is read once, before the loop, and then plays the role that
                ' selectedIndex has in the other blocks.
                SelectionHelpers.GetSelectedIndex(groupIndex)
                For i = 1 To count
                    If (i = groupIndex) Then
                        foreColor = GraphicDefaults.SelectedForeColor
                        backColor = HighlightBackColor.Color
                    End If
                    If (i <> groupIndex) Then
                        If Not ClipRegionHelpers.Grouped(i) Then
                            foreColor = TrackDefaults.ForeColor
                            backColor = Counters.ShadeColor
                        End If
                        If ClipRegionHelpers.Grouped(i) Then
                            foreColor = ActiveColors.ForeColor
                            backColor = ActiveShades.BackColor
                        End If
                    End If
                    ColorBuffers.ForeColors(i) = foreColor
                    ThemeSettings.BackColors(i) = backColor
                Next
            End If
            If BitmapCache.Enabled Then
                For i = 1 To count
                    flagged = ClipRegionHelpers.Flagged(i)
                    ' With no active index, selectedIndex chooses the highlighted item, but a
                    ' flagged item keeps the active colours even when it is the selected one.
                    If ClipRegionHelpers.ActiveIndex = -1 Then
                        If Not flagged Then
                            If (i = selectedIndex) Then
                                foreColor = GraphicDefaults.SelectedForeColor
                                backColor = HighlightBackColor.Color
                            End If
                            If (i <> selectedIndex) Then
                                foreColor = TrackDefaults.ForeColor
                                backColor = Counters.ShadeColor
                            End If
                        End If
                        If flagged Then
                            foreColor = ActiveColors.ForeColor
                            backColor = ActiveShades.BackColor
                        End If
                    End If
                    ' With an active index set, selectedIndex is ignored, and flagged items still
                    ' win over the highlight at the active index.
                    If ClipRegionHelpers.ActiveIndex <> -1 Then
                        If (i = ClipRegionHelpers.ActiveIndex) Then
                            If Not flagged Then
                                foreColor = GraphicDefaults.SelectedForeColor
                                backColor = HighlightBackColor.Color
                            End If
                            If flagged Then
                                foreColor = ActiveColors.ForeColor
                                backColor = ActiveShades.BackColor
                            End If
                        End If
                        If (i <> ClipRegionHelpers.ActiveIndex) Then
                            If Not flagged Then
                                foreColor = TrackDefaults.ForeColor
                                backColor = Counters.ShadeColor
                            End If
                            If flagged Then
                                foreColor = ActiveColors.ForeColor
                                backColor = ActiveShades.BackColor
                            End If
                        End If
                    End If
                    ColorBuffers.ForeColors(i) = foreColor
                    ThemeSettings.BackColors(i) = backColor
                Next
            End If
            ' Every item except the selected one gets the active colours, with no per-item test.
            If MarkMode.Active Then
                For i = 1 To count
                    If (i = selectedIndex) Then
                        foreColor = GraphicDefaults.SelectedForeColor
                        backColor = HighlightBackColor.Color
                    End If
                    If (i <> selectedIndex) Then
                        foreColor = ActiveColors.ForeColor
                        backColor = ActiveShades.BackColor
                    End If
                    ColorBuffers.ForeColors(i) = foreColor
                    ThemeSettings.BackColors(i) = backColor
                Next
            End If
        ElseIf ListCache.SingleMode Then
            ' Both branches assign the same overlay pair, so in single mode all items look alike
            ' whatever the selection.
            For i = 1 To count
                If (i = selectedIndex) Then
                    foreColor = BannerSettings.OverlayColor
                    backColor = OverlaySettings.BackColor
                End If
                If (i <> selectedIndex) Then
                    foreColor = BannerSettings.OverlayColor
                    backColor = OverlaySettings.BackColor
                End If
                ColorBuffers.ForeColors(i) = foreColor
                ThemeSettings.BackColors(i) = backColor
            Next
        End If
    End Sub

    Friend Sub ResetScale(ByVal fontIndex As Integer)
        Dim scaled As Integer
        ' The catalogue entry's stored size goes through ScaleAndClamp, and the output parameter
        ' becomes the current size.
        WindowUtilities.ScaleAndClamp(fontIndex, FontCatalog.Entries(fontIndex).Size, scaled, 0)
        AudioTiming.CurrentSize = scaled
    End Sub

    Friend Sub SetFlagForCode(ByVal code As Integer)
        Dim flag As Boolean
        ' Any code not listed leaves flag at its default False, so only 17 to 20 set IsSymbol to
        ' True.
        Select Case code
            Case 17, 18, 19, 20
                flag = True
            Case 85, 86, 87, 88, 47, 48, 90, 91, 49, 50, 54
                flag = False
        End Select
        GlyphState.IsSymbol = flag
    End Sub

    Friend Sub UpdateZoomFactor()
        ' Runs only for an error count of 7 or 3. In that case the zoom factor is 1 unless the
        ' level passes a tenth of the maximum.
        If DeviceSettings.ErrorCount = 7 OrElse DeviceSettings.ErrorCount = 3 Then
            ViewState.BaseZoom = CryptoKeys.ImageDefaults
            RecordHeader.ZoomFactor = 1.0!
            ' Integer division, so a MaxLevel of 95 gives a threshold of 9.
            Dim threshold As Integer = ClipRegionHelpers.MaxLevel \ 10
            If RenderOffset.Level > threshold Then
                ' Grows linearly from 1 just above the threshold up to 10 at MaxLevel. Example:
                ' MaxLevel 100, threshold 10, Level 55 gives 9 * 45 / 90 + 1 = 5.5.
                Dim factor As Single = 9 * (RenderOffset.Level - threshold) / (ClipRegionHelpers.MaxLevel - threshold) + 1
                ' BaseZoom keeps the value from before this multiplication.
                CryptoKeys.ImageDefaults *= factor
                RecordHeader.ZoomFactor = factor
            End If
        End If
    End Sub

    Friend Sub RepaintItem(ByVal selectedIndex As Integer, ByVal keepSelection As Boolean)
        Dim area As Rectangle
        Dim clip As Region
        Dim sameCell As Boolean
        AudioPlayback.ResetFlags()
        RenderState.IsPainting = True
        Dim textBounds As Rectangle
        Dim count As Integer = ClipRegionHelpers.PixelCount
        ' Sized count + 1 so item indices 1..count can be used directly. Each slot is cleared
        ' first, and each later mode block that applies overwrites all of them.
        ReDim TimingState.Selected(count)
        Dim i As Integer
        Dim groupIndex As Integer
        Dim slot As Integer
        For i = 1 To count
            TimingState.Selected(i) = False
        Next
        ' File-extension and bitmap-cache modes select every item, while group, mark and single
        ' modes select only the matching items.
        If FileTypeExtensions.FileExtensions Then
            For i = 1 To count
                TimingState.Selected(i) = True
            Next
        End If
        If GroupMode.Active Then
            SelectionHelpers.GetSelectedIndex(groupIndex)
            For i = 1 To count
                TimingState.Selected(i) = (i = groupIndex)
            Next
        End If
        If BitmapCache.Enabled Then
            For i = 1 To count
                TimingState.Selected(i) = True
            Next
        End If
        If MarkMode.Active Then
            For i = 1 To count
                TimingState.Selected(i) = ClipRegionHelpers.Chosen(i)
            Next
        End If
        If ListCache.SingleMode Then
            For i = 1 To count
                TimingState.Selected(i) = (i = selectedIndex)
            Next
        End If
        ' Without keepSelection, ClipRegionHelpers.NoSelection is passed in place of the caller's
        ' index.
        If (Not keepSelection) Then
            FillItemColors(ClipRegionHelpers.NoSelection)
        End If
        If (keepSelection) Then
            FillItemColors(selectedIndex)
        End If
        slot = ClipRegionHelpers.SlotOf(selectedIndex)
        ' Checks whether the item sits in its slot's own cell. Both comparisons are always
        ' evaluated because And does not short-circuit.
        sameCell = (ClipRegionHelpers.ItemCol(selectedIndex) = ClipRegionHelpers.SlotCol(slot) And ClipRegionHelpers.ItemRow(selectedIndex) = ClipRegionHelpers.SlotRow(slot))
        LayoutHelpers.GetCellBounds(ClipRegionHelpers.SlotCol(slot), ClipRegionHelpers.SlotRow(slot), area)
        If (sameCell) Then
            ' The clone lets Exclude change this copy without touching the stored slot region.
            ' Excluding the area after Deflate(1, area) leaves only the part of the slot region
            ' outside that rectangle.
            clip = ClipRegionHelpers.SlotRegions(slot).Clone()
            RectangleHelpers.Deflate(1, area)
            clip.Exclude(area)
            RectangleHelpers.Deflate(2, area)
        End If
        If Not (sameCell) Then
            ' Off its home cell, the repaint is limited to the measured text bounds, intersected
            ' with the cell area and the slot region.
            TextDrawing.MeasureBounds(ClipRegionHelpers.ItemText(selectedIndex), LayoutOptions.Margin, textBounds)
            clip = New Region(textBounds)
            clip.Intersect(area)
            clip.Intersect(ClipRegionHelpers.SlotRegions(slot))
        End If
        TileDrawing.DrawTileClipped(ClipRegionHelpers.SlotOf(selectedIndex), clip)
        ' The back-buffer copy happens only when output is live, the bitmap cache is on and a
        ' background exists.
        If OutputMode.IsLive AndAlso BitmapCache.Enabled AndAlso ClipRegionHelpers.HasBackground Then
            ScreenUtilities.DrawCurrentImage()
            RegionBlitter.CopyRegion(clip, ClipRegionHelpers.BackBuffer)
        End If
        FrameLayout.RefreshRegion(clip)
        ' The region is disposed here because it was created or cloned above and is not kept past
        ' this call.
        clip.Dispose()
        clip = Nothing
        ' Shrinks the selection array back to a single entry until the next repaint resizes it.
        ReDim TimingState.Selected(0)
    End Sub

    Friend Sub CheckScreenSize(ByRef fits As Boolean)
        ' The working area leaves out taskbars and docked bars, so it can be smaller than the full
        ' screen.
        PreviewSettings.WorkArea = System.Windows.Forms.SystemInformation.WorkingArea
        ' Both dimensions must meet the minimum: a 1024 x 440 area fails because its height is
        ' under 480.
        fits = (PreviewSettings.WorkArea.Width >= 600) And (PreviewSettings.WorkArea.Height >= 480)
    End Sub

    ''' <summary>
    ''' Works in place on the arrays from index 1 to UBound(xs), skips index 0, and expects ys to
    ''' reach at least the same upper bound.
    ''' </summary>
    Friend Sub RotatePoints(ByVal left As Single, ByVal top As Single, ByVal right As Single, ByVal bottom As Single, ByVal flipX As Boolean, ByVal flipY As Boolean, ByVal rotate As Boolean, ByVal angle As Integer, ByRef xs() As Single, ByRef ys() As Single)
        Dim lastIndex As Integer
        Dim sinA As Single
        Dim cosA As Single
        Dim firstIndex As Integer = 1
        lastIndex = UBound(xs)
        Dim centerX As Single = (left + right) / 2
        Dim centerY As Single = (top + bottom) / 2
        ' Mirrors across the box centre line: with left 0 and right 100, x = 30 becomes 70. Flips
        ' are applied before any rotation.
        If (flipX) Then
            For i As Integer = firstIndex To lastIndex
                xs(i) = (left + right) - xs(i)
            Next
        End If
        If (flipY) Then
            For i As Integer = firstIndex To lastIndex
                ys(i) = (top + bottom) - ys(i)
            Next
        End If
        If rotate Then
            ' An angle of 0 skips rotation entirely, so the later test for 0 is never reached.
            If (angle <> 0) Then
                Dim radians As Single = CSng(angle * Math.PI / 180)
                sinA = Math.Sin(radians)
                cosA = Math.Cos(radians)
                If (angle = 0) Then
                    sinA = 0.0!
                    cosA = 1.0!
                End If
                ' Exact values for right angles replace the Math.Sin and Math.Cos results, which
                ' carry tiny rounding errors that would leave points slightly off-axis.
                If (angle = 90) Then
                    sinA = 1.0!
                    cosA = 0.0!
                End If
                If (angle = -90) Then
                    sinA = -1.0!
                    cosA = 0.0!
                End If
                If (angle = 180) Or (angle = -180) Then
                    sinA = 0.0!
                    cosA = -1.0!
                End If
                ' Rotates about the box centre. Example: centre (50, 50), angle 90, point (60, 50)
                ' gives offsets (10, 0), and the point moves to (50, 40).
                For i As Integer = firstIndex To lastIndex
                    Dim offsetX As Single = (xs(i) - centerX)
                    Dim offsetY As Single = (ys(i) - centerY)
                    xs(i) = (offsetX * cosA + offsetY * sinA) + centerX
                    ys(i) = (-offsetX * sinA + offsetY * cosA) + centerY
                Next
            End If
        End If
    End Sub

    Friend Sub DrawScaledImage(ByVal itemIndex As Integer)
        Dim bounds As Rectangle
        Dim oldInterpolation As InterpolationMode
        Dim slotIndex As Integer = ClipRegionHelpers.SlotOf(itemIndex)
        Dim imageIndex As Integer = ClipRegionHelpers.ImageIndex(itemIndex)
        SearchHelpers.GetImageBounds(slotIndex, bounds)
        ' Both settings are saved so that the slot's own modes apply to this image only and do not
        ' leak into later drawing on the shared Graphics2.
        oldInterpolation = ClipRegionHelpers.Graphics2.InterpolationMode
        Dim oldPixelOffset As PixelOffsetMode = ClipRegionHelpers.Graphics2.PixelOffsetMode
        ClipRegionHelpers.Graphics2.InterpolationMode = FontCatalog.Slots(slotIndex).Interpolation
        ClipRegionHelpers.Graphics2.PixelOffsetMode = FontCatalog.Slots(slotIndex).PixelOffset
        ClipRegionHelpers.Graphics2.DrawImage(ClipRegionHelpers.Images(imageIndex), bounds)
        ClipRegionHelpers.Graphics2.InterpolationMode = oldInterpolation
        ClipRegionHelpers.Graphics2.PixelOffsetMode = oldPixelOffset
    End Sub

    Friend Sub DrawLabel(ByVal fieldId As Integer, ByVal entryIndex As Integer, ByVal rect As Rectangle, ByVal fontSize As Single)
        Dim flipY As Boolean
        Dim flipX As Boolean
        Dim angle As Integer
        Dim labelFont As Font
        Dim format As StringFormat
        Dim layoutRect As RectangleF
        Dim textColor As Color
        Dim textBrush As SolidBrush
        Dim style As FontStyle = FontStyle.Regular
        ' Each style flag in the entry adds one FontStyle bit: Bold to Bold, MultiLine to Italic,
        ' Wrap to Underline and Strikeout to Strikeout.
        If (FontStyleTable.FontEntries(entryIndex).Bold) Then
            style = (style Or FontStyle.Bold)
        End If
        If (FontStyleTable.FontEntries(entryIndex).MultiLine) Then
            style = (style Or FontStyle.Italic)
        End If
        If (FontStyleTable.FontEntries(entryIndex).Wrap) Then
            style = (style Or FontStyle.Underline)
        End If
        If (FontStyleTable.FontEntries(entryIndex).Strikeout) Then
            style = (style Or FontStyle.Strikeout)
        End If
        labelFont = New Font(FontStyleTable.FontEntries(entryIndex).Title, fontSize, style)
        textColor = FontStyleTable.FontEntries(entryIndex).BorderColor
        ' The entry's colour is passed on to ApplyTransparency only when drawing is not
        ' suppressed, overrides are on and single mode is set.
        If (Not DrawTileImage.Suppressed AndAlso DepthCounter.UseOverrides AndAlso ListCache.SingleMode) Then
            ChartHelpers.ApplyTransparency(fieldId, entryIndex, textColor)
        End If
        textBrush = New SolidBrush(textColor)
        layoutRect = CType(rect, RectangleF)
        format = New StringFormat
        format.Alignment = FontStyleTable.FontEntries(entryIndex).Alignment
        format.LineAlignment = FontStyleTable.FontEntries(entryIndex).LineAlignment
        ' Trailing spaces count in layout, and trimming is off, so the text is placed exactly as
        ' given in the rectangle.
        format.FormatFlags = format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
        format.Trimming = StringTrimming.None
        Dim rotate As Boolean
        ' Only field 21 asks for a transform, so every other field draws untransformed.
        Dim useTransform As Boolean = False
        If (fieldId = 21) Then
            TransformSettings.GetTransform(fieldId, entryIndex, flipX, flipY, rotate, angle, useTransform)
        End If
        Dim emptyBounds As Rectangle
        If (useTransform) Then
            ClipRegionHelpers.Graphics2.Transform = MediaPlaybackHelpers.BuildTransformMatrix(fieldId, entryIndex, emptyBounds, flipX, flipY, rotate, angle)
        End If
        CellRenderer.DrawCellText(ClipRegionHelpers.Graphics2, FontStyleTable.FontEntries(entryIndex).SubTitle, labelFont, textBrush, layoutRect, format)
        If (fieldId = 21) Then
            If (useTransform) Then
                ' ResetTransform returns the surface to the identity matrix, not to whatever
                ' transform it had before this call.
                ClipRegionHelpers.Graphics2.ResetTransform()
            End If
        End If
        ' The font, brush and format are created new on every call and are disposed here so that
        ' GDI handles do not pile up across repeated label draws.
        labelFont.Dispose()
        labelFont = Nothing
        textBrush.Dispose()
        textBrush = Nothing
        format.Dispose()
        format = Nothing
    End Sub
End Module
