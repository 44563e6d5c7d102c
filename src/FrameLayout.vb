' Prepares a drawing canvas and grows a tabular layout stored in parallel 1-based arrays on
' ClipRegionHelpers, where rows point to cell ranges, cells to column ranges, columns to item
' ranges and items to label ranges. New cells are stamped from template arrays and appended after
' the existing entries, with each cross-index shifted by the old totals. Other routines bump
' shared counters, and one repaints a screen region at once.
Option Strict Off
Option Explicit On
Module FrameLayout

	Friend Sub InitializeCanvas()
		' The flags are sampled before Reset and Load run, so any change those calls make to them
		' does not affect this pass.
		Dim skipDrawing As Boolean = ItemSizing.SkipDrawing Or LayoutFlags.Disabled
		PaintBuffer.Reset()
		Palette.Load()
		If Not skipDrawing Then
			CanvasState.CanvasGraphics.Clear(ThemeColors.Background)
			StageTracker.Mark(8, 1)
			OverlayController.AllocateFlags(ClipRegionHelpers.PixelCount)
			StageTracker.Mark(8, 2)
			PanelLayout.Arrange()
			StageTracker.Mark(8, 3)
		End If
	End Sub

	''' <summary>
	''' Appends one cell copied from the template; with addRow it opens a new row holding only that
	''' cell, otherwise it extends the last existing row.
	''' </summary>
	Friend Sub BuildCellLayout(ByVal addRow As Boolean)
		Dim labelBase As Integer
		Dim itemBase As Integer
		Dim rowCount As Integer = ClipRegionHelpers.RowCount
		Dim columnBase As Integer
		Dim source As Integer
		' Old counts and totals are captured before incrementing, because they become the offsets
		' where the new entries start.
		Dim cellCount As Integer = ClipRegionHelpers.CellCount
		columnBase = ClipRegionHelpers.ColumnTotal
		itemBase = ClipRegionHelpers.ItemTotal
		labelBase = ClipRegionHelpers.LabelTotal
		If addRow Then
			ClipRegionHelpers.RowCount = ClipRegionHelpers.RowCount + 1
		End If
		ClipRegionHelpers.CellCount = ClipRegionHelpers.CellCount + 1
		ClipRegionHelpers.ColumnTotal = ClipRegionHelpers.ColumnTotal + ClipRegionHelpers.ColumnsPerCell
		ClipRegionHelpers.ItemTotal = ClipRegionHelpers.ItemTotal + ClipRegionHelpers.ItemsPerCell
		ClipRegionHelpers.LabelTotal = ClipRegionHelpers.LabelTotal + ClipRegionHelpers.LabelsPerCell
		' Arrays are resized to the new totals before any index past the old end is written.
		MenuModule.ResizeItemArrays(ClipRegionHelpers.RowCount, ClipRegionHelpers.CellCount, ClipRegionHelpers.ColumnTotal, ClipRegionHelpers.ItemTotal, ClipRegionHelpers.LabelTotal)
		Dim target As Integer
		If addRow Then
			target = rowCount + 1
			' Example: with 3 rows and 5 cells, addRow makes row 4 span cell 6 to cell 6.
			ClipRegionHelpers.RowFirstCell(target) = cellCount + 1
			ClipRegionHelpers.RowLastCell(target) = cellCount + 1
		End If
		If Not addRow Then
			target = rowCount
			ClipRegionHelpers.RowLastCell(target) = cellCount + 1
		End If
		target = cellCount + 1
		ClipRegionHelpers.CellScale(target) = ClipRegionHelpers.ScaleFactor
		ClipRegionHelpers.CellBounds(target) = ClipRegionHelpers.TemplateBounds
		' Example: with ColumnTotal 10 and ColumnsPerCell 4, the new cell owns columns 11 to 14.
		ClipRegionHelpers.CellFirstColumn(target) = columnBase + 1
		ClipRegionHelpers.CellLastColumn(target) = columnBase + ClipRegionHelpers.ColumnsPerCell
		target = columnBase + 1
		For source = 1 To ClipRegionHelpers.ColumnsPerCell
			ClipRegionHelpers.ColumnWidth(target) = ClipRegionHelpers.TemplateColumnWidth(source)
			ClipRegionHelpers.ColumnBounds(target) = ClipRegionHelpers.TemplateColumnBounds(source)
			' Template item indices are cell-relative, so adding itemBase rebases them; a template
			' first item of 2 with itemBase 20 becomes 22.
			ClipRegionHelpers.ColumnFirstItem(target) = itemBase + ClipRegionHelpers.TemplateColumnFirstItem(source)
			ClipRegionHelpers.ColumnLastItem(target) = itemBase + ClipRegionHelpers.TemplateColumnLastItem(source)
			target = target + 1
		Next source
		target = itemBase + 1
		For source = 1 To ClipRegionHelpers.ItemsPerCell
			ClipRegionHelpers.ItemText(target) = ClipRegionHelpers.TemplateItemText(source)
			ClipRegionHelpers.ItemKind(target) = ClipRegionHelpers.TemplateItemKind(source)
			ClipRegionHelpers.ItemAlign(target) = ClipRegionHelpers.TemplateItemAlign(source)
			ClipRegionHelpers.ItemStyle(target) = ClipRegionHelpers.TemplateItemStyle(source)
			ClipRegionHelpers.ItemFlags(target) = ClipRegionHelpers.TemplateItemFlags(source)
			ClipRegionHelpers.ItemBounds(target) = ClipRegionHelpers.TemplateItemBounds(source)
			' Label ranges are rebased the same way with labelBase, keeping each copied item
			' pointing at its own copied labels.
			ClipRegionHelpers.ItemFirstLabel(target) = labelBase + ClipRegionHelpers.TemplateItemFirstLabel(source)
			ClipRegionHelpers.ItemLastLabel(target) = labelBase + ClipRegionHelpers.TemplateItemLastLabel(source)
			ClipRegionHelpers.ItemFontName(target) = ClipRegionHelpers.TemplateItemFontName(source)
			ClipRegionHelpers.ItemColor(target) = ClipRegionHelpers.TemplateItemColor(source)
			ClipRegionHelpers.ItemFontSize(target) = ClipRegionHelpers.TemplateItemFontSize(source)
			ClipRegionHelpers.ItemBold(target) = ClipRegionHelpers.TemplateItemBold(source)
			ClipRegionHelpers.ItemItalic(target) = ClipRegionHelpers.TemplateItemItalic(source)
			ClipRegionHelpers.ItemUnderline(target) = ClipRegionHelpers.TemplateItemUnderline(source)
			ClipRegionHelpers.ItemStrikeout(target) = ClipRegionHelpers.TemplateItemStrikeout(source)
			ClipRegionHelpers.ItemWrap(target) = ClipRegionHelpers.TemplateItemWrap(source)
			ClipRegionHelpers.ItemVisible(target) = ClipRegionHelpers.TemplateItemVisible(source)
			target = target + 1
		Next source
		target = labelBase + 1
		For source = 1 To ClipRegionHelpers.LabelsPerCell
			ClipRegionHelpers.LabelText(target) = ClipRegionHelpers.TemplateLabelText(source)
			ClipRegionHelpers.LabelValue(target) = ClipRegionHelpers.TemplateLabelValue(source)
			target = target + 1
		Next source
	End Sub

	Friend Sub AdvanceFrame()
		Dim changeCount As Integer = FontSettings.ChangeCount
		Dim weight As Single = RecordHeader.Weight
		FontSettings.ChangeCount = changeCount + 1
		RecordHeader.Weight = weight + 1
		' Total uses the values read before the increments; CInt rounds the Single to the nearest
		' even integer on a tie, so 2.5 becomes 2.
		FrameTotals.Total = changeCount + CInt(weight)
		ItemSizing.Extent = CellSizing.BaseSize + ResizeTracker.Delta
	End Sub

	Friend Sub RefreshRegion(ByVal region As Region)
		Dim level As Integer = DepthCounter.Level
		Dim amount As Single = ScaleTracker.Amount
		DepthCounter.Level = level + 1
		ScaleTracker.Amount = amount + 1
		WindowState2.Combined = level + CInt(amount)
		' Invalidate only marks the region as needing paint; Update then forces that paint to run
		' now instead of waiting for the message loop.
		ScreenHelper.Display.Canvas.Invalidate(region)
		ScreenHelper.Display.Canvas.Update()
	End Sub
End Module
