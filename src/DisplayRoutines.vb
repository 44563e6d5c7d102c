''' <summary>
''' Supplies display helpers for a viewer: merging clip regions, zeroing usage and layout counters,
''' changing the media player's playback rate without losing its position, drawing a text cell glyph
''' by glyph, and resetting page, scroll and timing state. DrawCellText can walk its text twice with
''' the same pen arithmetic. When the cell has a transform, a bounds pass first gathers the extent
''' of every glyph outline that fits. The drawing pass then hands that extent to the rotation step
''' before filling each outline. Several routines increment shared module-level counters on entry,
''' and GetCellBounds shrinks a cell's rectangle by its border width when the layer's record says it
''' has a border.
''' </summary>
Module DisplayRoutines

    ''' <summary>
    ''' Replaces target with a new Region holding the union of both inputs. The Region object the
    ''' caller passed in is disposed, so no other reference to it may be used afterwards; source is
    ''' only read and stays owned by the caller.
    ''' </summary>
    Friend Sub MergeRegion(ByRef target As Region, ByRef source As Region)
        Dim merged As Region
        Dim callCount As Integer = Counters.CallCount
        Counters.CallCount = callCount + 1

        ' The union is built on a clone of source, so neither argument is changed before target is
        ' disposed.
        merged = source.Clone()
        merged.Union(target)
        target.Dispose()

        ' merged is cloned again and then disposed, so target receives its own Region and shares
        ' no object with the local.
        target = merged.Clone()
        merged.Dispose()
        merged = Nothing
    End Sub

    ''' <summary>
    ''' Zeroes usage counts at indexes 1 through 11 only, so index 0 and any slot above 11 keep
    ''' their values; it also clears the glyph and line totals and the archive flags.
    ''' </summary>
    Friend Sub ResetCounters()
        For index As Integer = 1 To 11
            FontStyleTable.UsageCounts(index) = 0
        Next

        RenderStats.GlyphCount = 0
        ArchiveSettings.ArchiveFlags = 0
        LayoutStats.LineCount = 0
    End Sub

    ''' <summary>
    ''' Pauses the playback of the presentation, then sets the playback rate
    ''' of the presentation while retaining the playback time, and resumes
    ''' playback if it was running.
    ''' </summary>
    Friend Sub ApplyPlaybackRate()
        Dim updateCount As Integer = WindowState2.UpdateCount
        Dim playState As WMPLib.WMPPlayState
        WindowState2.UpdateCount = updateCount + 1
        Dim position As Double

        Dim player As AxWMPLib.AxWindowsMediaPlayer = TimingState.Viewer.MediaPlayer
        ' The state is captured before the pause call, because after pausing it could no longer
        ' show whether playback was running.
        playState = player.playState
        player.Ctlcontrols.pause()
        ' The position is read once playback is paused and written back after the rate change, so
        ' the presentation continues from the same time.
        position = player.Ctlcontrols.currentPosition
        player.settings.rate = PlaybackSettings.Rate
        player.Ctlcontrols.currentPosition = position

        ' Only playing, forward scanning and transitioning count as running; a presentation that
        ' was paused, stopped or in any other state stays paused after the rate change.
        If playState = WMPLib.WMPPlayState.wmppsPlaying _
            OrElse playState = WMPLib.WMPPlayState.wmppsScanForward _
            OrElse playState = WMPLib.WMPPlayState.wmppsTransitioning Then

            PlaybackControl.ResumePlayback()
        End If

        player = Nothing
    End Sub

    ''' <summary>
    ''' Draws the text of the cell held in ListCache.Items(cellIndex). A cell with no format ranges
    ''' uses one font for every character, while a formatted cell switches font per 1-based range
    ''' and aligns glyphs of different heights against the tallest one.
    ''' </summary>
    Friend Sub DrawCellText(ByVal layer As Integer, ByVal cellIndex As Integer)
        Dim flipVertical As Boolean
        Dim glyphIndex As Integer
        Dim minX As Single
        Dim flipHorizontal As Boolean
        Dim rotation As Integer
        Dim measuredHeight As Single
        Dim fontIds() As Integer
        Dim rangeEnds() As Integer
        Dim drawEnd As Integer
        Dim originX As Single
        Dim fontName As String
        Dim rangeStyles() As Integer
        Dim currentRange As Integer
        Dim widthRatio As Single
        Dim fontIndex As Integer
        Dim spaceWidth As Single
        Dim cellInfo As TextRenderModule.TextCellInfo
        Dim fontSize As Single
        Dim unitsPerEm As Integer
        Dim lineHeight As Integer
        Dim rangeStarts() As Integer
        Dim maxY As Single
        Dim maxCharHeight As Single
        Dim mirrored As Boolean
        Dim letterSpacing As Single
        Dim glyphFound As Boolean
        Dim useTransform As Boolean
        Dim charHeight As Single
        Dim originY As Single
        Dim cellHeight As Integer
        Dim minY As Single
        Dim cellWidth As Integer
        Dim baselineRatio As Single
        Dim rangeCount As Integer
        Dim heightRatio As Single
        Dim baselineShift As Single
        Dim drawStart As Integer
        Dim maxX As Single
        Dim gapBeforeSpace As Single
        Dim lastElapsed As Integer = DeviceSettings.LastElapsed
        Dim isPlain As Boolean
        Dim rangeEnd As Integer
        Dim penX As Single
        DeviceSettings.LastElapsed = lastElapsed + 1

        CellLayout.LoadTextInfo(cellInfo, ListCache.Items(cellIndex))
        ' A RangeCount of zero marks plain text: fontIds and the range arrays stay unset, and
        ' every range lookup below is skipped.
        isPlain = cellInfo.RangeCount = 0
        If Not isPlain Then
            SearchHelpers.GetFormatRanges(layer, cellIndex, rangeCount, fontIds, rangeStyles, rangeStarts, rangeEnds)
        End If
        CellLayout.GetTextOrigin(layer, cellIndex, originX, originY)

        Dim lineSpacingMode As Integer
        Dim penY As Single
        Dim lastIndex As Integer
        Dim glyphY As Single
        Dim charIndex As Integer
        Dim glyphWidth As Single
        Dim charCode As Integer
        Dim lineRange As Integer
        Dim text As String = cellInfo.Text
        lastIndex = text.Length - 1

        If isPlain Then
            ' Plain text takes its metrics by cell index, whereas formatted text fetches them per
            ' range from fontIds further down.
            FontSettings.GetFontMetrics(cellIndex, fontIndex, fontName, fontSize, letterSpacing, gapBeforeSpace, spaceWidth)
        End If
        If isPlain Then
            TextMeasure.MeasureLineHeight(text, 0, lastIndex, fontIndex, fontName, fontSize, charHeight)
        End If
        If Not isPlain Then
            PreviewRenderer.GetMaxCharacterHeight(text, rangeCount, fontIds, maxCharHeight)
        End If

        ' Mode 1 uses a measured character height and mode 2 a scaled size from LineSpacingValue.
        ' Any other mode leaves lineHeight at 0, so a line feed does not move the pen down.
        lineSpacingMode = cellInfo.LineSpacingMode
        If lineSpacingMode = 1 Then
            If isPlain Then
                lineHeight = CInt(charHeight)
            End If
            If Not isPlain Then
                lineRange = cellInfo.LineFontRange
                ' A formatted cell measures its line height with the font of the one range named
                ' by LineFontRange, not with the tallest range.
                LineMetrics.MeasureHeight(fontIds(lineRange), text, measuredHeight)
                lineHeight = CInt(measuredHeight)
            End If
        End If
        If lineSpacingMode = 2 Then
            PreviewRenderer.GetScaledFontSize(cellIndex, cellInfo.LineSpacingValue, lineHeight, 0)
        End If

        CellRenderer.GetCellSize(cellIndex, cellWidth, cellHeight)
        TransformSettings.GetTransform(layer, cellIndex, flipHorizontal, flipVertical, mirrored, rotation, useTransform)

        Dim glyphX As Single
        Dim rangeStart As Integer
        Dim rangeIndex As Integer
        Dim firstGlyph As Boolean
        Dim glyphHeight As Single

        ' The first pass runs only for transformed cells. It repeats the drawing pass's pen
        ' arithmetic over the whole text without drawing, to collect the bounding box of all
        ' fitting glyph outlines for the rotation step.
        If useTransform AndAlso text.Length <> 0 Then
            ' The extremes start at opposite sentinels, so the first ComputeBounds call replaces
            ' them; if no glyph fits, they remain as set here.
            minX = 2147483647.0F
            minY = 2147483647.0F
            maxX = -2147483647.0F
            maxY = -2147483647.0F
            penX = originX
            penY = originY
            If Not isPlain Then
                currentRange = 1
                FontSettings.GetFontMetrics(fontIds(currentRange), fontIndex, fontName, fontSize, letterSpacing, gapBeforeSpace, spaceWidth)
            End If

            For charIndex = 0 To lastIndex
                If Not isPlain Then
                    ' The search starts at the current range and only moves forward, so ranges
                    ' must follow the text in order; ranges with -1 at either end are skipped.
                    For rangeIndex = currentRange To rangeCount
                        rangeStart = rangeStarts(rangeIndex)
                        rangeEnd = rangeEnds(rangeIndex)
                        If rangeStart <> -1 AndAlso rangeEnd <> -1 AndAlso rangeStart <= charIndex AndAlso charIndex <= rangeEnd Then
                            Exit For
                        End If
                    Next
                    ' Metrics are reloaded only when the matching range changes, so a run of
                    ' characters in one range costs a single metrics lookup.
                    If rangeIndex <> currentRange Then
                        currentRange = rangeIndex
                        FontSettings.GetFontMetrics(fontIds(currentRange), fontIndex, fontName, fontSize, letterSpacing, gapBeforeSpace, spaceWidth)
                    End If
                End If

                charCode = AscW(text.Substring(charIndex, 1))
                ' A space advances the pen by spaceWidth, a carriage return puts it back at
                ' originX, and a line feed moves it down by lineHeight, so CR LF starts a new
                ' line. None of these places a glyph or adds letter spacing.
                If charCode = 32 Then
                    penX += spaceWidth
                ElseIf charCode = 13 Then
                    penX = originX
                ElseIf charCode = 10 Then
                    penY += lineHeight
                Else
                    GlyphLookup.FindGlyph(fontIndex, fontName, charCode, glyphFound, glyphIndex)
                    If glyphFound Then
                        unitsPerEm = GlyphUnits.Values(glyphIndex)
                        baselineRatio = GlyphBaselines.Values(glyphIndex)
                        widthRatio = GlyphWidths.Values(glyphIndex)
                        heightRatio = GlyphHeights.Values(glyphIndex)
                    End If
                    ' A character with no glyph gets fixed fallback metrics with unitsPerEm 1.
                    ' With fontSize 20, its box is 0.7 / 1 * 20 = 14 units wide and high.
                    If Not glyphFound Then
                        unitsPerEm = 1
                        baselineRatio = 0.15F
                        widthRatio = 0.7F
                        heightRatio = 0.7F
                    End If
                    If Not isPlain Then
                        If glyphFound Then
                            ' In formatted text, the character height is the glyph's cell height
                            ' scaled to the font size; a missing glyph takes the tallest height in
                            ' the cell.
                            charHeight = CSng(GlyphCellHeights.Values(glyphIndex)) / CSng(unitsPerEm) * fontSize
                        End If
                        If Not glyphFound Then
                            charHeight = maxCharHeight
                        End If
                    End If
                    If isPlain Then
                        baselineShift = 0.0F
                    End If
                    If Not isPlain Then
                        ' Shorter glyphs are pushed toward larger Y by 70 percent of their height
                        ' difference from the tallest. With maxCharHeight 30 and charHeight 20,
                        ' the shift is 7.
                        baselineShift = CSng((maxCharHeight - charHeight) * 0.7)
                    End If

                    glyphX = penX
                    ' baselineRatio is divided by 100 before scaling by charHeight, so a ratio of
                    ' 15 with charHeight 20 moves the glyph down by 3.
                    glyphY = penY + baselineShift + baselineRatio / 100.0F * charHeight
                    glyphWidth = widthRatio / unitsPerEm * fontSize
                    glyphHeight = heightRatio / unitsPerEm * fontSize

                    ' A glyph that would cross the right edge is left out of the bounds, but the
                    ' pen still moves past it, as in the drawing pass.
                    If Not (glyphX + glyphWidth > originX + cellWidth - 1) Then
                        ' A glyph that would pass the bottom edge ends the whole pass, not just
                        ' this character.
                        If glyphY + glyphHeight > originY + cellHeight - 1 Then
                            Exit For
                        End If

                        If glyphFound Then
                            WindowUtilities.SetCurrentStyles(GlyphHeights.Outlines(glyphIndex))
                        End If
                        If Not glyphFound Then
                            WindowUtilities.SetCurrentStyles(ClipRegionHelpers.DefaultOutline)
                        End If
                        GlyphPlacer.PlaceGlyph(glyphX, glyphY, glyphWidth, glyphHeight)
                        OutlineTransform.Apply()
                        ' After the outline transform, the outline points from index 1 to their
                        ' upper bound widen minX, minY, maxX and maxY.
                        ImageRenderer2.ComputeBounds(False, ClipRegionHelpers.GlyphOutline.XPoints, ClipRegionHelpers.GlyphOutline.YPoints, 1, UBound(ClipRegionHelpers.GlyphOutline.XPoints, 1), minX, minY, maxX, maxY)
                    End If

                    ' After a glyph, the pen moves by its width plus letterSpacing, or plus
                    ' gapBeforeSpace when a space follows. For example, width 14 with
                    ' letterSpacing 2 puts the next glyph 16 units to the right. The last
                    ' character adds nothing.
                    If charIndex < lastIndex Then
                        If AscW(text.Substring(charIndex + 1, 1)) <> 32 Then
                            penX = penX + glyphWidth + letterSpacing
                        Else
                            penX = penX + glyphWidth + gapBeforeSpace
                        End If
                    End If
                End If
            Next
        End If

        ' firstGlyph stays True until a glyph is drawn; it marks the first BuildCellLayout call
        ' and triggers the cursor fallback at the end.
        firstGlyph = True
        If isPlain Then
            drawStart = 0
            drawEnd = lastIndex
        End If
        If Not isPlain Then
            ' Formatted cells draw only VisibleStart through VisibleEnd; -1 in either means
            ' nothing is visible.
            drawStart = cellInfo.VisibleStart
            drawEnd = cellInfo.VisibleEnd
        End If

        ' Plain text with no characters has drawEnd -1 and is skipped here, and formatted text is
        ' skipped when either visible bound is -1.
        If Not isPlain OrElse drawEnd >= 0 Then
            If isPlain OrElse drawStart <> -1 AndAlso drawEnd <> -1 Then
                penX = originX
                penY = originY
                If Not isPlain Then
                    currentRange = 1
                    FontSettings.GetFontMetrics(fontIds(currentRange), fontIndex, fontName, fontSize, letterSpacing, gapBeforeSpace, spaceWidth)
                End If

                ' The loop always starts at 0, so characters before drawStart still advance the
                ' pen and visible glyphs land where they would in the full text. Characters after
                ' drawEnd are never visited.
                For charIndex = 0 To drawEnd
                    If Not isPlain Then
                        For rangeIndex = currentRange To rangeCount
                            rangeStart = rangeStarts(rangeIndex)
                            rangeEnd = rangeEnds(rangeIndex)
                            If rangeStart <> -1 AndAlso rangeEnd <> -1 AndAlso rangeStart <= charIndex AndAlso charIndex <= rangeEnd Then
                                Exit For
                            End If
                        Next
                        If rangeIndex <> currentRange Then
                            currentRange = rangeIndex
                            FontSettings.GetFontMetrics(fontIds(currentRange), fontIndex, fontName, fontSize, letterSpacing, gapBeforeSpace, spaceWidth)
                        End If
                    End If

                    charCode = AscW(text.Substring(charIndex, 1))
                    If charCode = 32 Then
                        penX += spaceWidth
                    ElseIf charCode = 13 Then
                        penX = originX
                    ElseIf charCode = 10 Then
                        penY += lineHeight
                    Else
                        GlyphLookup.FindGlyph(fontIndex, fontName, charCode, glyphFound, glyphIndex)
                        If glyphFound Then
                            unitsPerEm = GlyphUnits.Values(glyphIndex)
                            baselineRatio = GlyphBaselines.Values(glyphIndex)
                            widthRatio = GlyphWidths.Values(glyphIndex)
                            heightRatio = GlyphHeights.Values(glyphIndex)
                        End If
                        If Not glyphFound Then
                            unitsPerEm = 1
                            baselineRatio = 0.15F
                            widthRatio = 0.7F
                            heightRatio = 0.7F
                        End If
                        If Not isPlain Then
                            If glyphFound Then
                                charHeight = CSng(GlyphCellHeights.Values(glyphIndex)) / CSng(unitsPerEm) * fontSize
                            End If
                            If Not glyphFound Then
                                charHeight = maxCharHeight
                            End If
                        End If
                        If isPlain Then
                            baselineShift = 0.0F
                        End If
                        If Not isPlain Then
                            baselineShift = CSng((maxCharHeight - charHeight) * 0.7)
                        End If

                        glyphX = penX
                        glyphY = penY + baselineShift + baselineRatio / 100.0F * charHeight
                        glyphWidth = widthRatio / unitsPerEm * fontSize
                        glyphHeight = heightRatio / unitsPerEm * fontSize

                        ' Only visible characters are placed. The same right-edge skip and
                        ' bottom-edge stop apply as in the bounds pass.
                        If charIndex >= drawStart Then
                            If Not (glyphX + glyphWidth > originX + cellWidth - 1) Then
                                If glyphY + glyphHeight > originY + cellHeight - 1 Then
                                    Exit For
                                End If

                                If glyphFound Then
                                    WindowUtilities.SetCurrentStyles(GlyphHeights.Outlines(glyphIndex))
                                End If
                                If Not glyphFound Then
                                    WindowUtilities.SetCurrentStyles(ClipRegionHelpers.DefaultOutline)
                                End If
                                GlyphPlacer.PlaceGlyph(glyphX, glyphY, glyphWidth, glyphHeight)
                                If useTransform Then
                                    ' Every glyph of the cell is rotated with the same box from
                                    ' the first pass, together with the flip, mirror and rotation
                                    ' settings.
                                    ScoreUpdater.RotatePoints(minX, minY, maxX, maxY, flipHorizontal, flipVertical, mirrored, rotation, ClipRegionHelpers.GlyphOutline.XPoints, ClipRegionHelpers.GlyphOutline.YPoints)
                                End If
                                OutlineTransform.Apply()
                                OutlineStyle.SetStyle(0, -1, 1)
                                OutlineFill.Prepare()
                                CellDrawing.DrawOutline(False, True, cellIndex)
                                ' Only the first drawn glyph passes True; every later one passes
                                ' False.
                                FrameLayout.BuildCellLayout(firstGlyph)
                                firstGlyph = False
                            End If
                        End If

                        If charIndex < drawEnd Then
                            If AscW(text.Substring(charIndex + 1, 1)) <> 32 Then
                                penX = penX + glyphWidth + letterSpacing
                            Else
                                penX = penX + glyphWidth + gapBeforeSpace
                            End If
                        End If
                    End If
                Next
            End If
        End If

        ' When no glyph was drawn, because the text is empty, not visible or clipped, a 10 by 1
        ' cursor outline is drawn at the text origin instead.
        If firstGlyph Then
            WindowUtilities.SetCurrentStyles(ClipRegionHelpers.CursorOutline)
            glyphX = originX
            glyphY = originY
            glyphWidth = 10.0F
            glyphHeight = 1.0F
            GlyphPlacer.PlaceGlyph(glyphX, glyphY, glyphWidth, glyphHeight)
            OutlineStyle.SetStyle(0, -1, 1)
            OutlineFill.Prepare()
            CellDrawing.DrawOutline(False, True, cellIndex)
            FrameLayout.BuildCellLayout(firstGlyph)
        End If
    End Sub

    Friend Sub RefreshViewer()
        ' The page cache is cleared before the layout refresh, and the selected index is read only
        ' after both steps.
        PageCacheTools.ClearCache()
        WindowHelpers.RefreshLayout()
        ' The preview window is optional, so its help icon is hidden only while it exists.
        If WindowState2.PreviewWindow IsNot Nothing Then
            WindowState2.PreviewWindow.HideHelpIcon()
        End If
        Dim selectedIndex As Integer
        SelectionHelpers.GetSelectedIndex(selectedIndex)
        Rules.Apply(2, selectedIndex, 0)
    End Sub

    Friend Sub ResizePenStyles(ByVal upperBound As Integer)
        ' ReDim without Preserve discards the old entries; the new array has upperBound + 1 slots
        ' with default values.
        ReDim FontCatalog.PenStyles(upperBound)
    End Sub

    Friend Sub ResetPage()
        ' The stored page is set to 0 first, so the value passed to GoToPage and the stored page
        ' agree.
        PageState.CurrentPage = 0
        ConfigurationHelper.GoToPage(PageState.CurrentPage, True)
    End Sub

    Friend Sub ResetPositions()
        Dim updateCount As Integer = DisplaySettings.UpdateCount
        Dim revision As Single = RecordHeader.Revision
        ' The update count and record revision each go up by one. Start time and scroll offset
        ' then return to 0, and line arrays and text styles are rebuilt with an argument of 0.
        DisplaySettings.UpdateCount = updateCount + 1
        RecordHeader.Revision = revision + 1.0F
        TimingSettings.StartTime = 0
        ScrollState.Offset = 0
        PreviewRenderer.AllocateLineArrays(0)
        PreviewRenderer.InitializeTextStyles(0)
    End Sub

    Friend Sub GetCellBounds(ByVal layer As Integer, ByVal cellIndex As Integer, ByRef bounds As Rectangle)
        Dim callCount As Integer = Counters.CallCount
        Counters.CallCount = callCount + 1

        Dim hasBorder As Boolean
        Dim cellRect As Rectangle

        CellGeometry.GetCellRectangle(layer, cellIndex, cellRect)

        ' Layers 1 to 3 read the border flag from their own tables; any other layer counts as
        ' bordered.
        hasBorder = True
        If layer = 1 Then
            hasBorder = FontCatalog.Entries(cellIndex).HasBorder
        End If
        If layer = 2 Then
            hasBorder = TableDefaults.Columns(cellIndex).HasBorder
        End If
        If layer = 3 Then
            hasBorder = ImageCatalog.Items(cellIndex).HasBorder
        End If

        Dim borderWidth As Integer
        If hasBorder Then
            BorderSettings.GetBorderWidth(layer, borderWidth)
            ' A negative Inflate shrinks every side: a 100 by 40 rectangle at (10, 10) with
            ' borderWidth 2 becomes 96 by 36 at (12, 12).
            cellRect.Inflate(-borderWidth, -borderWidth)
        End If

        ' Rectangle is a structure, so bounds receives the adjusted copy rather than sharing the
        ' value filled in by GetCellRectangle.
        bounds = cellRect
    End Sub

End Module
