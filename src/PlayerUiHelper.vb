' Helpers for the player window and the canvas: hide the media player, build a string from an
' integer table, paint a previous/next button pair, paint the regions that fall inside the visible
' area, reset the image layout and scroll the tool panel. Shared state is held in other modules,
' mainly ClipRegionHelpers for graphics, regions, the active tool and the active item.
' DrawTileImage.IsTiled chooses between page navigation and a view refresh. DrawNavigationButtons
' writes its button rectangles and font size back into ClipRegionHelpers, but only when clipping
' is enabled.
Option Strict Off
Option Explicit On
Friend Module PlayerUiHelper
	Friend Sub HidePlayerWindow()
		Counter.PageCount = Counter.PageCount + 1
		With TimingState.PlayerForm.MediaPlayer
			.Visible = False
			' Autostart is cleared as well as the control being hidden, so media assigned later
			' does not begin playing on its own.
			.settings.autoStart = False
		End With
		TileDrawing.ResetTreeSelection()
	End Sub
	Friend Function BuildCodeString() As String
		Counters.BuildCount = Counters.BuildCount + 1
		Dim result As String = Nothing
		Dim codes() As Integer = New Integer() {54, 47, 37, 38, 51}
		Dim codeIndex As Integer
		' Each code is shifted by 63 and turned into a character with ChrW. Concatenating onto the
		' initial Nothing acts like concatenating onto an empty string, and "1" is appended at the
		' end.
		For codeIndex = 0 To codes.Length - 1
			result = result & CStr(ChrW(codes(codeIndex) + 63))
		Next codeIndex
		BuildCodeString = result & "1"
	End Function
	Friend Sub DrawNavigationButtons(ByVal styleIndex As Integer, ByVal bounds As System.Drawing.Rectangle)
		Dim textHeight As Integer
		Dim fontSize As Single
		Dim buttonWidth As Integer
		' Button size is 160 x 96 divided by PixelScale; for example, PixelScale 2 gives 80 x 48.
		buttonWidth = CInt(160.0F / ClipRegionHelpers.PixelScale)
		Dim previousButton As System.Drawing.Rectangle
		Dim gap As Integer
		Dim nextButton As System.Drawing.Rectangle
		Dim verticalOffset As Integer
		Dim buttonHeight As Integer = CInt(96.0F / ClipRegionHelpers.PixelScale)
		' The space left over after the two buttons is split into three equal gaps: with width 400
		' and buttons 80 wide, gap = (400 - 160) \ 3 = 80. The buttons are centred vertically.
		gap = (bounds.Width - buttonWidth * 2) \ 3
		verticalOffset = (bounds.Height - buttonHeight) \ 2
		previousButton = New System.Drawing.Rectangle(bounds.Left + 1 + gap, bounds.Top + verticalOffset, buttonWidth, buttonHeight)
		nextButton = New System.Drawing.Rectangle(bounds.Right - gap - buttonWidth, bounds.Top + verticalOffset, buttonWidth, buttonHeight)
		' The font size is fetched once and used for both captions.
		FontSizing.GetFontSize(styleIndex, 2, fontSize)
		System.Windows.Forms.ControlPaint.DrawBorder(ClipRegionHelpers.Graphics2, previousButton, RichTextDefaults.Styles(styleIndex).BorderColor, System.Windows.Forms.ButtonBorderStyle.Outset)
		With RichTextDefaults.Styles(styleIndex)
			TextPainter.DrawText(Gui.StripMnemonics(MessageTexts.PreviousCaption), .FontName, fontSize, .Bold, .Italic, .HighlightColor, previousButton, System.Drawing.StringAlignment.Center, System.Drawing.StringAlignment.Center, textHeight)
		End With
		System.Windows.Forms.ControlPaint.DrawBorder(ClipRegionHelpers.Graphics2, nextButton, RichTextDefaults.Styles(styleIndex).BorderColor, System.Windows.Forms.ButtonBorderStyle.Outset)
		With RichTextDefaults.Styles(styleIndex)
			TextPainter.DrawText(Gui.StripMnemonics(ButtonTexts.NextCaption), .FontName, fontSize, .Bold, .Italic, .HighlightColor, nextButton, System.Drawing.StringAlignment.Center, System.Drawing.StringAlignment.Center, textHeight)
		End With
		' Rectangles and font size are stored only when clipping is enabled.
		If ClipRegionHelpers.clipEnabled Then
			ClipRegionHelpers.PreviousButtonBounds = previousButton
			ClipRegionHelpers.NextButtonBounds = nextButton
			ClipRegionHelpers.ButtonFontSize = fontSize
		End If
	End Sub
	Friend Sub IncrementFrameCounter()
		Counter.FrameCount = Counter.FrameCount + 1
		ScaleTracker.CurrentOffset = RenderOffset.BaseOffset + PrintLayout.Margin
	End Sub
	Friend Sub AdvanceCounters()
		Dim stepCount As Integer = StepCounters.StepCount
		' Both values are read before they are incremented, so Total is the sum of the old values.
		Dim progress As Single = SecureStreamState.ProgressRatio
		StepCounters.StepCount = stepCount + 1
		SecureStreamState.ProgressRatio = progress + 1
		CallCounter.Total = stepCount + CInt(progress)
		DocumentExportOptions.ExportedPages = DocumentExportOptions.ExportedPages + 1
	End Sub
	Friend Sub ClipToVisibleRegion()
		AudioPlayback.ResetFlags()
		RenderFlags.NeedsRedraw = True
		Dim visibleArea As System.Drawing.Rectangle = ViewportState.VisibleBounds
		' An empty or negative-size visible area skips all painting.
		If visibleArea.Width >= 1 AndAlso visibleArea.Height >= 1 Then
			EntryHelpers.PaintUncovered(visibleArea)
			Dim regionIndex As Integer
			' Regions are indexed from 1. Each region is intersected with a new copy of the
			' visible area and painted only when the overlap is non-empty on the canvas graphics.
			' Disposing the copy on every pass releases its handle.
			For regionIndex = 1 To ClipRegionHelpers.RegionCount
				Dim partRegion As New System.Drawing.Region(visibleArea)
				partRegion.Intersect(ClipRegionHelpers.Regions(regionIndex))
				If Not partRegion.IsEmpty(CanvasState.Canvas) Then
					RegionPainter.PaintCell(regionIndex, partRegion)
				End If
				partRegion.Dispose()
				partRegion = Nothing
			Next regionIndex
			' Grid lines are drawn over the whole visible area after the cells, so they appear on
			' top.
			Dim fullRegion As New System.Drawing.Region(visibleArea)
			OverlayPainter.DrawGridLines(fullRegion)
			fullRegion.Dispose()
			fullRegion = Nothing
		End If
	End Sub
	Friend Sub ResetImageLayout()
		ViewportState.ResetCount = ViewportState.ResetCount + 1
		SecureStreamState.ProgressRatio = SecureStreamState.ProgressRatio + 1
		Dim hasItem As Boolean
		Dim activeTool As Integer
		Dim column As Integer
		Dim hasBackup As Boolean
		Dim activeItem As Integer
		' A full reset happens only in display modes 1 or 3, or when ForceReset is set. Tools 41
		' to 43 also clear the selection and reset the page.
		If DisplayMode.Current = 1 OrElse DisplayMode.Current = 3 OrElse OverlayOptions.ForceReset Then
			If ClipRegionHelpers.ActiveTool = 41 OrElse ClipRegionHelpers.ActiveTool = 42 OrElse ClipRegionHelpers.ActiveTool = 43 Then
				SelectionTools.SetSelection(0)
				DisplayRoutines.ResetPage()
			End If
			LayerState.ClearLayers()
			PageCacheTools.ResetLayout()
			UndoHistory.Clear()
			ZoomState.Reset()
			PanState.Reset()
			Dim row As Integer
			With ScrollState.TransparencyMatrix
				' The 5 x 5 matrix is zeroed and its diagonal set to 1, which leaves the identity
				' matrix.
				For row = 0 To 4
					For column = 0 To 4
						.Item(row, column) = 0
					Next column
				Next row
				.Matrix00 = 1
				.Matrix11 = 1
				.Matrix22 = 1
				.Matrix33 = 1
				.Matrix44 = 1
			End With
			TextExporter.IsWriting = True
		End If
		ZoomSettings.Factor = 1
		' Channel mode is changed only in display modes 1 and 2; other modes keep the previous
		' value.
		If DisplayMode.Current = 1 Then
			ColorBuffers.ChannelMode = 1
		End If
		If DisplayMode.Current = 2 Then
			ColorBuffers.ChannelMode = 2
		End If
		Counters2.Pending = 0
		VersionTable.Revision = 0
		DisplayMode.Offset = 0
		HistoryState.Position = 0
		MarkerState.Index = 0
		Frame.SetBorderWidth(2)
		activeTool = ClipRegionHelpers.ActiveTool
		activeItem = ClipRegionHelpers.ActiveItem
		' Classify returns two flags by reference. If both are set, the backup branch runs second
		' and its width and colours overwrite the font values. HalfWidth uses integer division, so
		' ItemWidth 7 gives 3.
		KindInfo.Classify(activeTool, hasItem, hasBackup)
		If hasItem Then
			WindowUtilities.ScaleAndClamp(activeItem, FontCatalog.Fonts(activeItem).Width, ClipRegionHelpers.ItemWidth, 0)
			AudioInterop.HalfWidth = ClipRegionHelpers.ItemWidth \ 2
			BackupSettings.BorderColor = FontCatalog.Fonts(activeItem).BorderColor
			ShapeFileFormat.FillColor = FontCatalog.Fonts(activeItem).FillColor
		End If
		If hasBackup Then
			WindowUtilities.ScaleAndClamp(activeItem, ListCache.Entries(activeItem).Width, ClipRegionHelpers.ItemWidth, 0)
			AudioInterop.HalfWidth = ClipRegionHelpers.ItemWidth \ 2
			BackupSettings.BorderColor = ListCache.Entries(activeItem).BorderColor
			ShapeFileFormat.FillColor = ListCache.Entries(activeItem).FillColor
		End If
	End Sub
	Friend Sub ScrollPanelToTop()
		Dim stepCount As Integer = StepCounters.StepCount
		Dim scrollCount As Single = ItemSizing.ScrollCount
		StepCounters.StepCount = stepCount + 1
		ItemSizing.ScrollCount = scrollCount + 1
		ScrollCounter.Value = stepCount + CInt(scrollCount)

		If DrawTileImage.IsTiled = False Then
			If PreviewOptions.AutoRefresh = True Then
				PreviewRefresher.Refresh(2)
			End If
		End If
		ProjectInfo.ToolBarHost.UpdateToolBarStates()

		With ProjectInfo.ToolBarHost
			' The AutoScrollPosition getter returns negative offsets, but the setter expects
			' positive ones. Subtracting the current Y therefore adds the scroll amount to
			' Preview.Top, giving the preview's absolute position, which scrolls it to the top of
			' the panel.
			.ToolPanel.AutoScrollPosition = New Point(0, .Preview.Top - .ToolPanel.AutoScrollPosition.Y)
		End With

		If DrawTileImage.IsTiled Then
			Dim target As Integer
			' In tiled mode the target page is looked up with argument 28 and then visited with
			' the flag set to True.
			ScreenUtilities.FindAdjacentTarget(28, target)
			ConfigurationHelper.GoToPage(target, True)
		End If

		If DrawTileImage.IsTiled = False Then
			ToolState.NeedsLayout = True
		End If

	End Sub
End Module
