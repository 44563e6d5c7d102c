Module CellLayout
    ''' <summary>
    ''' Text starts at the top left of the cell's inner box (inside its border).
    ''' </summary>
    Friend Sub GetTextOrigin(ByVal layer As Integer, ByVal cellIndex As Integer, ByRef originX As Single, ByRef originY As Single)
        Dim bounds As Rectangle
        DisplayRoutines.GetCellBounds(layer, cellIndex, bounds)
        originX = bounds.Left
        originY = bounds.Top
    End Sub

    ''' <summary>
    ''' The layer view takes cells of size by size: every column width and row height becomes
    ''' size and the grid edges are worked out again.
    ''' </summary>
    Friend Sub Apply(ByVal size As Integer)
        For i As Integer = 0 To ClipRegionHelpers.MaxColumns
            ClipRegionHelpers.ColumnWidths(i) = size
        Next
        For i As Integer = 0 To ClipRegionHelpers.MaxRows
            ClipRegionHelpers.RowHeights(i) = size
        Next
        CellGeometry.Recalculate()
    End Sub

    ''' <summary>
    ''' A pending list change is laid out: the grid edges are worked out again and the main window
    ''' repaints.
    ''' </summary>
    Friend Sub Rebuild()
        CellGeometry.Recalculate()
        ListCache.IsPending = False
        If TimingState.MainWindow IsNot Nothing Then TimingState.MainWindow.Invalidate(True)
    End Sub

    ''' <summary>
    ''' Fills a cell's inner box with the theme background, under the text drawn in the theme
    ''' text colour.
    ''' </summary>
    Friend Sub DrawBackground(ByVal cellId As Integer, ByVal bounds As Rectangle)
        Using brush As New SolidBrush(ThemeColors.Background)
            ClipRegionHelpers.Graphics2.FillRectangle(brush, bounds)
        End Using
    End Sub

    ''' <summary>
    ''' One format range from a list item: its font and size. A list item holds no character
    ''' range, so the range is empty (-1, -1).
    ''' </summary>
    Friend Sub CopyLine(ByRef line As TextRenderModule.LineInfo, ByVal item As ListCache.ListItem)
        line.FontIndex = item.FontIndex
        line.FontName = item.FontName
        line.Size = item.Height
        line.StartIndex = -1
        line.EndIndex = -1
    End Sub

    ''' <summary>
    ''' The text cell of a list item: its text in one font (plain), lines spaced by the font, all
    ''' characters visible (-1, -1 for no text).
    ''' </summary>
    Friend Sub LoadTextInfo(ByRef info As TextRenderModule.TextCellInfo, ByVal item As ListCache.ListItem)
        info.Text = If(item.ActionText, "")
        info.RangeCount = 0
        info.LineSpacingMode = 1
        info.LineFontRange = 0
        info.LineSpacingValue = item.Height
        info.VisibleEnd = info.Text.Length - 1
        info.VisibleStart = If(info.VisibleEnd = -1, -1, 0)
    End Sub
End Module
