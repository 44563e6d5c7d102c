' Groups UI helpers for a page-preview program: clearing a 15-slot image cache, drawing a page
' from its image or thumbnail, routing control events by the control's name, clamping a zoom
' factor, and tracking scroll events. The routines return nothing and work by reading and updating
' state held in other modules. Scroll handling counts events in ScrollState.ScrollDepth, so the
' first event starts a scroll and later events either track it or finish it.
Option Strict Off
Option Explicit On
Module PageCacheTools
	Friend Sub ReleaseCryptoProvider()
		Counter.PageCount = Counter.PageCount + 1
		' The provider is cleared before the reference is dropped, and the Nothing check makes a
		' second call skip the clear.
		If PathSeparators.CryptoProvider IsNot Nothing Then
			PathSeparators.CryptoProvider.Clear()
			PathSeparators.CryptoProvider = Nothing
		End If
	End Sub

	''' <summary>
	''' Empties the 15 cache slots and disposes their images.
	''' </summary>
	Friend Sub ClearCache()
		Dim i As Integer
		' Slots run from 1 to 15, so each cache array needs an upper bound of at least 15; index 0
		' is never touched.
		For i = 1 To 15
			ImageCache.FileNames(i) = ""
			ImageCache.UseCounts(i) = 0
			ImageCache.Captions(i) = ""
			' Disposing before dropping the reference releases the image's resources now rather
			' than leaving them to garbage collection.
			If ImageCache.Images(i) IsNot Nothing Then
				ImageCache.Images(i).Dispose()
				ImageCache.Images(i) = Nothing
			End If
		Next i
	End Sub

	''' <summary>
	''' Draws cached page page fitted into bounds: the page image, else its thumbnail; a page with
	''' neither gets the placeholder.
	''' </summary>
	Friend Sub DrawPage(ByVal bounds As Rectangle, ByVal page As Integer)
		Dim image As Image = ClipRegionHelpers.PageImages(page)
		If image Is Nothing Then image = ClipRegionHelpers.PageThumbnails(page)
		If image Is Nothing Then
			PlaceholderPainter.Draw(bounds)
		Else
			ImageHelper.DrawImageFitted(bounds, image)
		End If
	End Sub

	Friend Sub StartSession()
		DocumentExportOptions.ExportedPages = DocumentExportOptions.ExportedPages + 1
		' The mode switch comes before Refresh so the refreshed view already shows mode 2, and
		' Started is set only after that refresh.
		If SessionOptions.AutoStart Then
			StyleHelpers.ApplyMode(2)
		End If
		ViewUpdater.Refresh()
		SessionState.Started = True
	End Sub

	Friend Sub EnsureMinimumScreenSize()
		' The working area is read again after each message, so the loop ends only once both
		' minimums hold; a 1024x400 area keeps looping because its height fails.
		Do
			PreviewSettings.ScreenArea = System.Windows.Forms.SystemInformation.WorkingArea
			If PreviewSettings.ScreenArea.Width >= 600 AndAlso PreviewSettings.ScreenArea.Height >= 480 Then
				Exit Do
			End If
			MsgBox(MessageTexts.ScreenTooSmall, MsgBoxStyle.Information)
		Loop
	End Sub

	Friend Sub DispatchByName(ByVal itemControl As ItemControl)
		Dim callCount As Integer = Counters.CallCount
		Dim progress As Single = RecordHeader.Progress
		Counters.CallCount = callCount + 1
		RecordHeader.Progress = progress + 1.0!
		DepthCounter.Total = callCount + CInt(progress)
		' The name is read as one leading character, a two-digit group and an index from the
		' remaining digits, so "x0312" gives group 3 and index 12. Text that is not numeric,
		' including an empty remainder, makes CInt throw, and a name shorter than three characters
		' makes Substring throw.
		Dim group As Integer = CInt(itemControl.Name.Substring(1, 2))
		Dim index As Integer = CInt(itemControl.Name.Substring(3))
		' Groups 1 to 4 select in Group1 to Group4, groups 5 to 8 release in the same handlers
		' (group minus 4), and 9 and 10 select and release in Group5; any other group does
		' nothing.
		Select Case group
			Case 1
				TimingState.Handlers.Group1.SelectItem(index)
			Case 2
				TimingState.Handlers.Group2.SelectItem(index)
			Case 3
				TimingState.Handlers.Group3.SelectItem(index)
			Case 4
				TimingState.Handlers.Group4.SelectItem(index)
			Case 5
				TimingState.Handlers.Group1.ReleaseItem(index)
			Case 6
				TimingState.Handlers.Group2.ReleaseItem(index)
			Case 7
				TimingState.Handlers.Group3.ReleaseItem(index)
			Case 8
				TimingState.Handlers.Group4.ReleaseItem(index)
			Case 9
				TimingState.Handlers.Group5.SelectItem(index)
			Case 10
				TimingState.Handlers.Group5.ReleaseItem(index)
		End Select
	End Sub

	Friend Sub ResetLayout()
		Dim imageCount As Integer = ImageCounter.Count
		Dim weight As Single = CellSizing.Weight
		ImageCounter.Count = imageCount + 1
		CellSizing.Weight = weight + 1.0!
		ScreenUtilities.ResetLayoutDefaults()
	End Sub

	Friend Sub WriteImageData(ByVal index As Integer, ByRef output As System.IO.MemoryStream)
		' Each per-index table supplies this entry's offset, size, checksum, kind and palette
		' index. Output is passed ByRef, so the callee can replace the stream it receives.
		MiscUtilities.ExtractVerifiedBlock(TextExporter.OutputStream, 1, 1, 0, 8, 9, DepthCounter.Offsets(index), BitmapCache.Sizes(index), ScrollState.Checksums(index), 0, RefreshScheduler.Kinds(index), PaletteBuffers.PaletteIndex(index), output)
	End Sub

	Friend Sub AllocateBuffer(ByVal count As Integer)
		DepthCounter.Total = DepthCounter.Total + 1
		' A VB array created with bound count holds count + 1 entries (0 to count), and any
		' earlier entries are discarded.
		ListCache.Entries = New TextRenderModule.TextEntry(count) {}
	End Sub

	Friend Sub ProcessPageLayout(ByVal pageIndex As Integer, ByVal itemIndex As Integer)
		Dim flipVertical As Boolean
		Dim boxLeft As Single
		Dim flipHorizontal As Boolean
		Dim quarterTurns As Integer
		Dim style As ChartStyles.SeriesStyleArrays
		Dim useDefaultStyle As Boolean
		Dim left As Single
		Dim right As Single
		Counter.PageCount = Counter.PageCount + 1
		' A StyleId of 0 installs the copied style as the current styles, while any other id
		' applies it with the item's primary and secondary values.
		useDefaultStyle = FontCatalog.Items(itemIndex).StyleId = 0
		Dim boxBottom As Single
		Dim swapAxes As Boolean
		Dim rotate As Boolean
		Dim top As Single
		Dim boxTop As Single
		Dim bottom As Single
		CellBounds.GetCellBounds(pageIndex, itemIndex, left, top, right, bottom)
		TransformSettings.GetTransform(pageIndex, itemIndex, flipHorizontal, flipVertical, swapAxes, quarterTurns, rotate)
		StyleHelpers.CopyStyles(style, GlyphAdvance.Styles(FontCatalog.Items(itemIndex).StyleId))
		If useDefaultStyle Then
			WindowUtilities.SetCurrentStyles(style)
		End If
		If Not useDefaultStyle Then
			StyleHelpers.ApplyStyle(style, FontCatalog.Items(itemIndex).PrimaryValue, FontCatalog.Items(itemIndex).SecondaryValue)
		End If
		ClipArea.SetBounds(left, top, right, bottom)
		Dim boxRight As Single
		' The box is normalised and the current clip region's point arrays are rewritten only when
		' rotate is set; otherwise those points keep their earlier values.
		If rotate Then
			BoundsMath.NormalizeBox(left, top, right, bottom, boxLeft, boxTop, boxRight, boxBottom)
			ScoreUpdater.RotatePoints(boxLeft, boxTop, boxRight, boxBottom, flipHorizontal, flipVertical, swapAxes, quarterTurns, ClipRegionHelpers.Current.PointsX, ClipRegionHelpers.Current.PointsY)
		End If
		' Bounds are reset only after the clip and rotation are in place, then the cell is drawn
		' and status, scale and view are refreshed.
		CellBounds.ResetBounds()
		PageRenderer.DrawCell(pageIndex, itemIndex, 1)
		AudioPlayback.RefreshStatus()
		ScoreUpdater.ResetScale(itemIndex)
		ViewRefresher.RefreshView(True, False, itemIndex)
	End Sub

	Friend Sub UpdateTick()
		Dim callCount As Integer = Counters.CallCount
		Dim amount As Single = RenderOffset.Amount
		Counters.CallCount = callCount + 1
		RenderOffset.Amount = amount + 1.0!
		TickState.Value = callCount + CInt(amount)
		ScaleTracker.Ticks += 1
	End Sub

	Friend Sub MoveScrollPosition(ByVal scrollKeyCode As Integer)
		Dim eventCount As Integer = ScrollState.EventCount
		Dim position As Integer
		Dim drift As Single = Counter.Drift
		ScrollState.EventCount = eventCount + 1
		Counter.Drift = drift + 1.0!
		ScrollTotals.Sum = eventCount + CInt(drift)
		If DrawTileImage.Enabled Then
			ViewUpdater.Refresh()
		End If
		SelectionHelpers.Reset(False, True, True)
		' From row 5, code 21 gives 6 when Inclusive is set and 5 when it is not, and code 22
		' gives 4. Any other code leaves position at 0, which is still passed on below.
		Select Case scrollKeyCode
			Case 21
				If ScrollOptions.Inclusive Then
					position = ReportLayout.CurrentRow + 1
				Else
					position = ReportLayout.CurrentRow
				End If
			Case 22
				position = ReportLayout.CurrentRow - 1
		End Select
		' The Enabled flag picks the target: the tile view scrolls, otherwise the row navigator
		' moves with the original key code.
		If DrawTileImage.Enabled Then
			TileView.ScrollTo(position)
		End If
		If Not DrawTileImage.Enabled Then
			RowNavigator.MoveTo(scrollKeyCode, position)
		End If
	End Sub

	Friend Sub SetZoomLevel(ByVal level As Integer)
		Dim pageCount As Integer = Counter.PageCount
		Dim elapsed As Single = TimerState.Elapsed
		Counter.PageCount = pageCount + 1
		TimerState.Elapsed = elapsed + 1.0!
		PreviewSettings.Revision = pageCount + CInt(elapsed)
		ClipRegionHelpers.ZoomLevel = level
		' For example, StepSize 0.5 at level 50 gives 25, which is clamped to 21, and level 0
		' gives 0, which is raised to 1. ZoomLevel itself keeps the unclamped level.
		DisplaySettings.ZoomFactor = ZoomSettings.StepSize * ClipRegionHelpers.ZoomLevel
		If DisplaySettings.ZoomFactor < 1.0! Then
			DisplaySettings.ZoomFactor = 1.0!
		End If
		If DisplaySettings.ZoomFactor > 21.0! Then
			DisplaySettings.ZoomFactor = 21.0!
		End If
		ZoomView.Apply()
		StatusDisplay.Update()
	End Sub

	Friend Sub HandleScroll(ByVal e As System.Windows.Forms.ScrollEventArgs, ByVal scrollBar As System.Windows.Forms.ScrollBar)
		Dim tickValue As Integer = TickState.Value
		Dim threshold As Single = BufferConfig.Threshold
		TickState.Value = tickValue + 1
		BufferConfig.Threshold = threshold + 1.0!
		Counters.CallCount = tickValue + CInt(threshold)
		' With no scroll in progress, an event that leaves the value unchanged is ignored.
		If ScrollState.ScrollDepth = 0 AndAlso e.NewValue = scrollBar.Value Then
			Exit Sub
		End If

		ScrollState.ScrollDepth = ScrollState.ScrollDepth + 1

		' The first event after idle calls Begin, and later events call Track until an EndScroll
		' event calls Finish instead. Depth is not reset in this routine.
		If ScrollState.ScrollDepth = 1 Then
			Call ScrollStart.Begin(e)
		End If
		If ScrollState.ScrollDepth > 1 Then
			If e.Type <> System.Windows.Forms.ScrollEventType.EndScroll Then
				Call ScrollTracking.Track(e)
			End If
			If e.Type = System.Windows.Forms.ScrollEventType.EndScroll Then
				Call ScrollTracking.Finish(e)
			End If
		End If
	End Sub

End Module
