' Draws and measures text with GDI+, and loads glyph and resource data into shared module-level
' arrays. ApplyDashPattern turns a dash style and period into a pen dash pattern in pen-width
' units. LoadRecordsFromStream scans each item's text and inserts each new glyph into a set of
' sorted parallel arrays, reading its metrics from a record stream. ReadResourceSections reads
' nine sections of one block through a cipher stream. FitTextToCells finds how many columns a list
' of up to 40 items needs, then draws them through DrawAndMeasureText, carrying text that
' overflows into the next column.
Imports System.IO

Friend Module TextLayout
    ''' <summary>
    ''' The period length is padded by 1.1 pen widths per one-unit mark and rounded, then converted
    ''' to pen widths. For example, style 1 with length 10, pen width 2 and dashPercent 50 gives
    ''' CInt(12.2) = 12, then 6 units, a dash of 3 and a gap of 3, so the pattern is {3, 3}.
    ''' </summary>
    Sub ApplyDashPattern(ByVal dashStyle As Integer, ByVal length As Single, _
    ByVal dashPercent As Integer, ByRef pen As Pen)
        Dim pattern As Single() = Nothing
        Dim dashLength As Single
        Dim gapLength As Single
        Dim penWidth As Single
        penWidth = pen.Width
        If dashStyle = 2 Then
            length = CInt(length + penWidth * 1.1F)
        ElseIf dashStyle = 1 Then
            length = CInt(length + penWidth * 1.1F)
        ElseIf dashStyle = 3 Then
            length = CInt(length + penWidth * 2.0F * 1.1F)
        ElseIf dashStyle = 4 Then
            length = CInt(length + penWidth * 3.0F * 1.1F)
        End If
        ' Pen.DashPattern entries are multiples of the pen width, so the pixel length is divided
        ' by it here; any style other than 1 to 4 skips the padding above.
        length /= penWidth
        Select Case dashStyle
            Case 1, 3, 4
                ' Style 2 has no separate dash because its mark is a fixed single unit. The dash
                ' for the other styles is a percentage of the period, but never shorter than one
                ' unit.
                dashLength = length * dashPercent / 100.0F
                If dashLength < 1.0F Then dashLength = 1.0F
        End Select
        If dashStyle = 2 Then
            gapLength = length - 1.0F
        ElseIf dashStyle = 1 Then
            gapLength = length - dashLength
        ElseIf dashStyle = 3 Then
            ' A style 3 period is dash, gap, dot, gap. For example, length 10 with dash 4 gives
            ' gaps of (10 - 4 - 1) / 2 = 2.5.
            gapLength = (length - dashLength - 1.0F) / 2.0F
        ElseIf dashStyle = 4 Then
            gapLength = (length - dashLength - 2.0F) / 3.0F
        End If
        ' Keeps each gap above zero even when the dash or dots fill the whole period.
        If gapLength < 0.01 Then gapLength = 0.01F
        If dashStyle = 2 Then
            pattern = New Single() {1.0F, gapLength}
        ElseIf dashStyle = 1 Then
            pattern = New Single() {dashLength, gapLength}
        ElseIf dashStyle = 3 Then
            pattern = New Single() {dashLength, gapLength, 1.0F, gapLength}
        ElseIf dashStyle = 4 Then
            pattern = New Single() {dashLength, gapLength, 1.0F, gapLength, 1.0F, gapLength}
        End If
        ' For a style outside 1 to 4, pattern is still Nothing when it is assigned here.
        pen.DashPattern = pattern
    End Sub
    ''' <summary>
    ''' Each glyph is keyed by character code, font index and font name. One failed lookup sets
    ''' failed without stopping the loop, so the remaining glyphs are still loaded.
    ''' </summary>
    Sub LoadRecordsFromStream(ByVal recordIndex As Integer, ByRef failed As Boolean)
        Dim styles As ChartStyles.SeriesStyleArrays
        Dim headerStream As MemoryStream = Nothing
        Dim glyphPosition As Integer
        Dim dataStream As MemoryStream = Nothing
        Dim itemText As String = Nothing
        Dim headerReader As BinaryReader = Nothing
        Dim found As Boolean
        Dim reader As BinaryReader
        Dim insertAt As Integer
        On Error GoTo ErrorHandler
        GridHelpers.Reset()
        failed = False
        ResourceLoader.OpenResource(8, headerStream, headerReader)
        ' The block's bytes are kept in RecordData.Blob, so its stream is closed at once.
        ViewerUtilities.CloseStreamAndReader(headerStream, headerReader)
        ' With no cached items it returns with failed False, and the data stream is never opened.
        If ListCache.Count <= 0 Then Exit Sub
        RecordStreams.Extract(1, RecordData.Blob, ListCache.Count, RecordKeys.Key, dataStream)
        ' Extract leaves the stream positioned after what it wrote, so it is rewound before
        ' reading.
        dataStream.Position = 0
        reader = New BinaryReader(dataStream)
        Dim itemIndex As Integer
        For itemIndex = 1 To WindowLayout.ItemCount
            Dim fontIndex As Integer
            Dim fontName As String
            Dim charIndex As Integer
            Dim charCode As Integer
            Dim glyphWidth As Integer
            Dim glyphHeight As Integer
            Dim offsetX As Single
            Dim offsetY As Single
            Dim advance As Single
            Dim moveTo As Integer
            Dim moveCount As Integer
            Dim shiftIndex As Integer
            fontIndex = ListCache.Items(itemIndex).FontIndex
            fontName = ListCache.Items(itemIndex).FontName
            TextSource.GetItemText(itemIndex, itemText)
            For charIndex = 0 To itemText.Length - 1
                ' AscW yields a UTF-16 code unit, so a surrogate pair is handled as two separate
                ' codes.
                charCode = AscW(itemText.Substring(charIndex, 1))
                If AudioPlayerHelpers.IsWhitespace(charCode) Then Continue For
                ' Codes below 33 (controls and space) get no glyph entry.
                If charCode >= 33 Then
                    GlyphIndex.Find(PathSeparators.Codes, charCode, _
                    GlyphFonts.FontIndexes, fontIndex, _
                    GlyphFontNames.Names, fontName, found, glyphPosition)
                    If found Then Continue For
                    ' On a miss, Find's position is the entry the new glyph must follow in the
                    ' sorted arrays.
                    insertAt = glyphPosition + 1
                    ' This second lookup, in a separate table, locates the glyph's record in the
                    ' data stream.
                    GlyphIndex.Find(CellValue.Codes, charCode, _
                    ClipRegionHelpers.CachedFontIndexes, fontIndex, _
                    GraphemeResources.FontNames, fontName, found, glyphPosition)
                    If Not found Then
                        failed = True
                    Else
                        ' A record is two Int32 values (width, height), three Singles (offset X,
                        ' offset Y, advance), then a tile header of style data.
                        dataStream.Position = GlyphOffsets.Offsets(glyphPosition)
                        glyphWidth = reader.ReadInt32()
                        glyphHeight = reader.ReadInt32()
                        offsetX = reader.ReadSingle()
                        offsetY = reader.ReadSingle()
                        advance = reader.ReadSingle()
                        TileDrawing.ReadTileHeader(reader, styles)
                        TimingState.GlyphCount += 1
                        ' The count is raised and capacity ensured before shifting, so the last
                        ' moved element has a slot. For example, count 5 becomes 6 with insertAt
                        ' 2, so moveCount = 6 - 1 - 2 + 1 = 4 and slots 2..5 move to 3..6.
                        ThreadHelper.EnsureCapacity(TimingState.GlyphCount)
                        moveTo = insertAt + 1
                        moveCount = TimingState.GlyphCount - 1 - insertAt + 1
                        ' Array.Copy handles overlapping source and destination as if the source
                        ' were copied first, so the shift within one array does not corrupt data.
                        ' All eight arrays must move together to stay aligned by index.
                        Array.Copy(GlyphFonts.FontIndexes, insertAt, GlyphFonts.FontIndexes, moveTo, moveCount)
                        Array.Copy(GlyphFontNames.Names, insertAt, GlyphFontNames.Names, moveTo, moveCount)
                        Array.Copy(PathSeparators.Codes, insertAt, PathSeparators.Codes, moveTo, moveCount)
                        Array.Copy(GlyphWidths.Values, insertAt, GlyphWidths.Values, moveTo, moveCount)
                        Array.Copy(GlyphHeights.Values, insertAt, GlyphHeights.Values, moveTo, moveCount)
                        Array.Copy(GlyphOffsetX.Values, insertAt, GlyphOffsetX.Values, moveTo, moveCount)
                        Array.Copy(GlyphOffsetY.Values, insertAt, GlyphOffsetY.Values, moveTo, moveCount)
                        Array.Copy(GlyphAdvance.Values, insertAt, GlyphAdvance.Values, moveTo, moveCount)
                        ' Styles are copied one at a time from the top down, so each slot is read
                        ' before it is overwritten. CopyStyles takes the destination first, as it
                        ' does when the new styles are stored below.
                        For shiftIndex = TimingState.GlyphCount - 1 To insertAt Step -1
                            StyleHelpers.CopyStyles(GlyphAdvance.Styles(shiftIndex + 1), GlyphAdvance.Styles(shiftIndex))
                        Next shiftIndex
                        GlyphFonts.FontIndexes(insertAt) = fontIndex
                        GlyphFontNames.Names(insertAt) = fontName
                        PathSeparators.Codes(insertAt) = charCode
                        GlyphWidths.Values(insertAt) = glyphWidth
                        GlyphHeights.Values(insertAt) = glyphHeight
                        GlyphOffsetX.Values(insertAt) = offsetX
                        GlyphOffsetY.Values(insertAt) = offsetY
                        GlyphAdvance.Values(insertAt) = advance
                        StyleHelpers.CopyStyles(GlyphAdvance.Styles(insertAt), styles)
                    End If
                End If
            Next charIndex
        Next itemIndex
        ' Only the success path closes these here. Both paths end by calling AllocateStringTables.
        reader.Close()
        reader = Nothing
        dataStream.Close()
        dataStream = Nothing
        CursorAndPanelHelper.AllocateStringTables()
        Exit Sub
' Reached only from Cleanup, after the resources have been released.
LoadFailed:
        CursorAndPanelHelper.AllocateStringTables()
        failed = True
        Exit Sub
Cleanup:
        ' Resume Next lets every release step run even if an earlier one throws.
        On Error Resume Next
        AppWindowActions.ResetCryptoState()
        PageCacheTools.ReleaseCryptoProvider()
        ViewerUtilities.CloseStreamAndReader(headerStream, headerReader)
        PictureLoader.CloseStream(headerStream)
        ViewerUtilities.CloseStreamAndReader(dataStream, reader)
        GoTo LoadFailed
ErrorHandler:
        ErrorLog.Record()
        ' Resume clears the pending error and continues at Cleanup, which ends at LoadFailed with
        ' failed set True.
        Resume Cleanup
    End Sub
    ''' <summary>
    ''' Measures with the same bounds and format used to draw, so charsFitted tells the caller how
    ''' much of the text was shown.
    ''' </summary>
    Sub DrawAndMeasureText(ByVal text As String, _
    ByVal textFont As Font, _
    ByVal textColor As Color, _
    ByVal bounds As RectangleF, _
    ByVal format As StringFormat, _
    ByRef height As Single, _
    ByRef charsFitted As Integer)
        Dim linesFilled As Integer
        Dim brush As SolidBrush = New SolidBrush(textColor)
        CellRenderer.DrawCellText(ClipRegionHelpers.Graphics2, text, textFont, _
        brush, bounds, format)
        brush.Dispose()
        brush = Nothing
        height = ClipRegionHelpers.Graphics2.MeasureString(text, _
        textFont, bounds.Size, format, _
        charsFitted, linesFilled).Height
    End Sub
    ''' <summary>
    ''' Takes the id pair from the table chosen by tableKind, then scans the pair list 1..PairCount
    ''' for an exact match of both ids.
    ''' </summary>
    Sub IsPairInTable(ByVal tableKind As Integer, _
    ByVal index As Integer, ByRef found As Boolean)
        Dim useCatalog As Boolean
        Dim firstId, secondId As Integer
        Dim useList As Boolean
        If ClipRegionHelpers.PairCount <> 0 Then
            ' Classify's flags matter only when tableKind is not 11, 21, 22 or 24.
            KindInfo.Classify(tableKind, useCatalog, useList)
            If tableKind = 11 Then
                firstId = FontStyleTable.FontEntries(index).PrimaryId
                secondId = FontStyleTable.FontEntries(index).SecondaryId
            ElseIf tableKind = 21 Then
                firstId = FontStyleTable.FontEntries(index).PrimaryId
                secondId = FontStyleTable.FontEntries(index).SecondaryId
            ElseIf tableKind = 22 Then
                firstId = StyleSheet.Entries(index).PrimaryId
                secondId = StyleSheet.Entries(index).SecondaryId
            ElseIf tableKind = 24 Then
                firstId = ShapeFileFormat.Shapes(index).PrimaryId
                secondId = ShapeFileFormat.Shapes(index).SecondaryId
            ElseIf useCatalog Then
                firstId = FontCatalog.Entries(index).PrimaryId
                secondId = FontCatalog.Entries(index).SecondaryId
            ElseIf useList Then
                firstId = ListCache.Items(index).PrimaryId
                secondId = ListCache.Items(index).SecondaryId
            End If
            Dim pairIndex As Integer
            For pairIndex = 1 To ClipRegionHelpers.PairCount
                If ClipRegionHelpers.PairFirst(pairIndex) = firstId Then
                    If ClipRegionHelpers.PairSecond(pairIndex) = secondId Then
                        GoTo last
                    End If
                End If
            Next pairIndex
        End If
        ' Also reached when PairCount is zero or when no pair matched.
        found = False
        Exit Sub
last:
        found = True
    End Sub
    ''' <summary>
    ''' The block is read once into a byte array. Each of the nine sections then reads from a fresh
    ''' copy, because the previous stream is closed at the end of each pass.
    ''' </summary>
    Sub ReadResourceSections(ByRef stream As MemoryStream, ByRef reader As BinaryReader)
        ResourceFile.ReadBlock(TextExporter.OutputStream, 491, 128, FormatDefaults.FrameSize, stream)
        Dim bytesRead As Integer
        Dim section As Integer
        Dim length As Integer = CInt(stream.Length)
        Dim data(0 To length - 1) As Byte
        stream.Position = 0
        bytesRead = stream.Read(data, 0, length)
        ' A short read raises error 1001 to the caller before any section is decoded.
        If bytesRead < length Then Err.Raise(1000 + 1)
        section = 1
        Do
            If section > 1 Then
                stream = New MemoryStream()
                stream.Write(data, 0, data.Length)
            End If
            ' Only sections 1 and 2 select a key here; sections 3 to 9 select none.
            If section = 1 Then
                ThreadHelper.SelectKey(0)
            End If
            If section = 2 Then
                ThreadHelper.SelectKey(1)
            End If
            StreamDecoder.Attach(stream)
            ' The reader wraps CryptoState.CipherStream rather than stream itself, so every read
            ' passes through what Attach set up.
            reader = New BinaryReader(CryptoState.CipherStream)
            ' The stream is positioned after Attach, at the section's offset less 619.
            stream.Position = FontStyleTable.SectionOffsets(section) - 619
            Select Case section
                Case 1 : ImageHelper.ReadHeader(reader)
                Case 2 : TableSection.Read(reader, section)
                Case 3 : TableSection.Read(reader, section)
                Case 4 : TableSection.Read(reader, section)
                Case 5 : TableSection.Read(reader, section)
                Case 6 : TableSection.Read(reader, section)
                Case 7 : SymbolSection.Read(reader)
                Case 8 : ImageHelper.ReadHeader(reader)
                Case 9 : LayoutSection.ReadLayout(reader)
            End Select
            ' Crypto state is reset after every section, but the provider is released only after
            ' sections 1 and 9.
            AppWindowActions.ResetCryptoState()
            If section = 1 Then PageCacheTools.ReleaseCryptoProvider()
            If section = 9 Then PageCacheTools.ReleaseCryptoProvider()
            reader = Nothing
            stream.Close()
            stream = Nothing
            section += 1
        Loop Until section > 9
        ReDim data(0 To 0)
        data = Nothing
    End Sub
    ''' <summary>
    ''' The first pass adds columns until the measured lines fit, or until a column would be
    ''' narrower than the minimum. The second pass draws each item and splits any item that
    ''' overflows across the following columns.
    ''' </summary>
    Sub FitTextToCells(ByVal index As Integer, _
    ByVal area As Rectangle)
        Dim textHeight As Single
        Dim itemRect As Rectangle
        Dim fontSize As Single
        Dim minColumnWidth As Integer
        Dim prefixes As String() = Nothing
        Dim columnGap As Integer
        Dim margin As Integer
        Dim charsFitted As Integer
        Dim style As TextRenderModule.ControlStyle
        Dim lineCount As Integer
        Dim ignored As Integer
        Dim itemText As String
        Dim format As StringFormat
        Dim columnWidth As Integer
        Dim column As Integer
        Dim textFont As Font
        Dim columnLeft As Single
        Dim columns As Integer
        Dim rowsPerColumn As Integer
        Dim prefixIndex As Integer
        Dim measured As SizeF
        Dim itemIndex As Integer
        Dim textStyle As FontStyle
        Dim availableHeight As Single
        Dim order(0 To 40) As Integer
        ' If area.Height is 4 or less nothing is drawn; textFont and format stay Nothing, so the
        ' disposal at the end skips them.
        If area.Height > 4 Then
            Dim lineHeight As Integer
            Dim position As Integer
            Dim cell As RectangleF
            Dim layoutSize As SizeF
            Dim bounds As RectangleF
            bounds = New RectangleF(area.Left, _
            area.Top, area.Width - 2, area.Height - 4)
            StyleLoader.LoadStyle(style, RichTextDefaults.Styles(index))
            textStyle = FontStyle.Regular
            If style.Bold Then
                textStyle = textStyle Or FontStyle.Bold
            End If
            If style.Italic Then
                textStyle = textStyle Or FontStyle.Italic
            End If
            FontSizing.GetFontSize(index, 3, fontSize)
            textFont = New Font(style.FontName, fontSize, textStyle)
            format = New StringFormat()
            format.Alignment = StringAlignment.Near
            format.LineAlignment = StringAlignment.Near
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.LineLimit
            format.Trimming = StringTrimming.Word
            layoutSize = New SizeF( _
            System.Single.MaxValue, _
            System.Single.MaxValue)
            ' The line height comes from one "A" measured with an unlimited layout. For example, a
            ' height of 96 with a line of 17 gives Fix(5.6) = 5 rows per column.
            measured = ClipRegionHelpers.Graphics2.MeasureString("A", _
            textFont, layoutSize, format)
            lineHeight = CInt(System.Math.Ceiling(measured.Height))
            rowsPerColumn = CInt(Fix(bounds.Height / lineHeight))
            ColumnMetrics.GetColumnMetrics(margin, columnGap, minColumnWidth)
            Dim fits As Boolean
            ' Random.Next(40) returns 0..39, so each pick is 1..40, and duplicates are redrawn
            ' until order(1..40) is a permutation. Without shuffling, order keeps its zero entries
            ' when passed to ItemOrder.ItemAt.
            If ClipRegionHelpers.ShuffleItems Then
                For position = 1 To 40
PickAgain:
                    order(position) = RandomHelper.Generator.Next(40) + 1
                    For prefixIndex = 1 To position - 1
                        If order(prefixIndex) = order(position) Then
                            GoTo PickAgain
                        End If
                    Next
                Next
            End If
            ItemNumbering.BuildPrefixes(40, style.SelectedIndex, prefixes)
            columns = 1
            fits = False
            Do
                ' Integer division splits the width left after margins and gaps. For example,
                ' width 300, margin 10, gap 20 and 2 columns give (300 - 20 - 20) \ 2 = 130.
                columnWidth = (CInt(bounds.Width) - margin * 2 - _
                columnGap * (columns - 1)) \ columns
                If columns > 1 AndAlso columnWidth < minColumnWidth Then
                    ' Too narrow: the current column count is kept, even though the text does not
                    ' fit.
                    GoTo columnsFound
                End If
                availableHeight = bounds.Height
                If availableHeight < lineHeight Then GoTo done
                lineCount = 0
                prefixIndex = 1
                For position = 1 To 40
                    itemIndex = ItemOrder.ItemAt(order, position)
                    If ItemFilter.HasText(style, itemIndex) Then
                        itemText = prefixes(prefixIndex) & style.Tooltips(itemIndex)
                        layoutSize = New SizeF(columnWidth, System.Single.MaxValue)
                        measured = ClipRegionHelpers.Graphics2.MeasureString( _
                        itemText, textFont, layoutSize, format, ignored, ignored)
                        ' Each item adds its wrapped line count plus one blank separator line. The
                        ' last separator is taken off after the loop.
                        lineCount += CInt(measured.Height / lineHeight)
                        lineCount += 1
                        prefixIndex += 1
                    End If
                Next
                lineCount -= 1
                ' For example, 5 rows and 9 lines: 5 < 10.1 and 10 < 10.1 still fail to fit, while
                ' 15 columns' worth does, so 3 columns are used.
                If Not (rowsPerColumn * columns < lineCount + 1.1) Then Exit Do
                columns += 1
            Loop
            fits = True
columnsFound:
            ' Drawing uses the full area; the sizing pass used one shrunk by 2 and 4, so the width
            ' is recomputed.
            bounds = New RectangleF(area.Left, area.Top, area.Width, area.Height)
            columnWidth = (CInt(bounds.Width) - margin * 2 - _
            columnGap * (columns - 1)) \ columns
            If ClipRegionHelpers.clipEnabled Then
                For position = 1 To 40
                    ClipRegionHelpers.ItemBounds(position) = New Rectangle()
                    ClipRegionHelpers.ContinuationBounds(position) = New Rectangle()
                Next
            End If
            column = 1
            cell = New RectangleF(bounds.Left + margin, bounds.Top, columnWidth, bounds.Height)
            prefixIndex = 1
            For position = 1 To 40
                ' RectangleF.Contains excludes the right edge, so drawing stops once a column
                ' would start past it.
                If Not bounds.Contains(cell.Location) Then Exit For
                itemIndex = ItemOrder.ItemAt(order, position)
                If ItemFilter.HasText(style, itemIndex) Then
                    itemText = prefixes(prefixIndex) & style.Tooltips(itemIndex)
                    ' Draws what fits. If text remains, it records the first fragment's bounds,
                    ' drops the drawn characters and continues at the top of the next column.
                    Do
                        DrawAndMeasureText(itemText, textFont, style.HighlightColor, cell, format, textHeight, charsFitted)
                        If ClipRegionHelpers.clipEnabled Then
                            RectConverter.ToRectangle(cell, itemRect)
                            itemRect.Height = CInt(textHeight)
                            itemRect.Inflate(3, 3)
                        End If
                        If charsFitted >= itemText.Length Then Exit Do
                        If ClipRegionHelpers.clipEnabled AndAlso _
                        ClipRegionHelpers.ItemBounds(position).Width = 0 Then
                            ClipRegionHelpers.ItemBounds(position) = itemRect
                        End If
                        itemText = itemText.Remove(0, charsFitted)
                        column += 1
                        columnLeft = bounds.Left + margin + (columnWidth + columnGap) * (column - 1)
                        cell = New RectangleF(columnLeft, bounds.Top, columnWidth, bounds.Height)
                    Loop
                    ' ItemBounds keeps the first drawn fragment and ContinuationBounds the last
                    ' one when an item was split.
                    If charsFitted = itemText.Length AndAlso ClipRegionHelpers.clipEnabled Then
                        If ClipRegionHelpers.ItemBounds(position).Width = 0 Then
                            ClipRegionHelpers.ItemBounds(position) = itemRect
                        Else
                            ClipRegionHelpers.ContinuationBounds(position) = itemRect
                        End If
                    End If
                    ' Moves down by the text height plus one blank line. If one line or less
                    ' remains, it starts the next column.
                    If prefixIndex < 40 Then
                        textHeight += lineHeight
                        cell.Offset(0, textHeight)
                        cell.Height = cell.Height - textHeight
                        If cell.Height <= lineHeight Then
                            column += 1
                            columnLeft = bounds.Left + margin + (columnWidth + columnGap) * (column - 1)
                            cell = New RectangleF(columnLeft, bounds.Top, columnWidth, bounds.Height)
                        End If
                    End If
                    prefixIndex += 1
                    If ClipRegionHelpers.clipEnabled Then
                        ItemRegions.StoreRegion(index, position)
                    End If
                End If
            Next
        End If
done:
        ' Font and StringFormat hold GDI+ resources, so they are disposed on both the normal and
        ' the early exit.
        If textFont IsNot Nothing Then textFont.Dispose()
        If format IsNot Nothing Then format.Dispose()
    End Sub
    ''' <summary>
    ''' Mode 1 uses ReDim without Preserve, so existing contents are discarded and each array gets
    ''' indexes 0..size. Mode 2 resizes through ResizeArray. Any other mode changes nothing.
    ''' </summary>
    Sub EnsureCacheCapacity(ByVal mode As Integer, _
    ByVal size As Integer)
        If mode = 1 Then
            ReDim ClipRegionHelpers.CellLefts(size)
            ReDim ClipRegionHelpers.CellTops(size)
            ReDim ClipRegionHelpers.CellWidths(size)
            ReDim ClipRegionHelpers.CellHeights(size)
            ReDim ClipRegionHelpers.CellRegions(size)
            ReDim ClipRegionHelpers.CellRows(size)
            ReDim ClipRegionHelpers.CellColumns(size)
            ReDim ClipRegionHelpers.CellScales(size)
        End If
        If mode = 2 Then
            FileLoaderHelpers.ResizeArray(ClipRegionHelpers.PageNumbers, size)
            FileLoaderHelpers.ResizeArray(ClipRegionHelpers.PageOffsets, size)
        End If
    End Sub
End Module

Friend Delegate Sub RenderCallback()
