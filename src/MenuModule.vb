' Procedures here work on shared program state, mostly the parallel arrays in ClipRegionHelpers.
' They reset a file entry, close a writer and its stream, run the wait loop for a page and load a
' font's image into a slot with a status code. They also paint one cell through a sequence of clip
' changes, resize the parallel arrays together and convert font sizes to pixels. RunPageLoop
' leaves its outcome in result as 1, 3 or 4, and every path that enters its loop restores the busy
' flag and meter before returning.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module MenuModule
	''' <summary>
	''' Puts the entry back to its empty state, with ImageSet -1 rather than 0 and every text field
	''' empty. Each call also increments WindowSettings.CaptionIndex.
	''' </summary>
	Friend Sub ResetState(ByRef entry As ResourceModule.FileEntry)
		Dim captionCount As Integer = WindowSettings.CaptionIndex
		Dim stepValue As Single = ItemSizing.StepSize
		WindowSettings.CaptionIndex = captionCount + 1
		With entry
			.ImageSet = -1
			.FileName = ""
			.FolderPath = ""
			.Modified = ""
			.Size = 0
			.Extension = ""
			.Exists = False
		End With
	End Sub
	
	''' <summary>
	''' The writer is closed before the stream it writes to. Errors are ignored, and both ByRef
	''' variables end as Nothing, so a second call does nothing.
	''' </summary>
	Friend Sub CloseStreams(ByRef stream As System.IO.FileStream, ByRef writer As System.IO.BinaryWriter)
		Dim copies As Integer = PrintLayout.CopyCount
		On Error Resume Next
		
		If Not writer Is Nothing Then
			writer.Close()
			writer = Nothing
		End If
		If Not stream Is Nothing Then
			stream.Close()
			stream = Nothing
		End If
	End Sub
	
	''' <summary>
	''' Runs only when AppState.Mode is 3, and otherwise returns 4 at once without the cleanup at
	''' endsub. A mode of -1 enters the loop, 3 is turned into -1 (with an optional sound) and any
	''' other value returns 4.
	''' </summary>
	Friend Sub RunPageLoop(ByVal pageIndex As Integer, ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByRef mode As Integer, ByRef result As Integer)
		Dim found As Boolean
		Dim targetPage As Integer
		Dim callCount As Integer = ImageCounter.Count
		Dim item As Integer
		Dim stepValue As Single = ItemSizing.StepSize
		ImageCounter.Count = callCount + 1
		ItemSizing.StepSize = stepValue + 1.0F
		Counter.PageCount = callCount + CInt(stepValue)
		
		If AppState.Mode = 3 Then
			RunFlags.IsCancelled = False
			LoopState.IsDone = False
			ImageTileSet.IsBusy = True
			TimingState.PageMeter.Invalidate()
			WindowHelpers.RefreshLayout()
			TimingState.PageMeter.SetStage(2)
			DeactivateHelper.ApplyState(False, False)
			' Stops at the first item in the page's range that CheckItem reports as found, and
			' that flag is passed to ApplyState now and again at cleanup.
			For item = ChartDefaults.Pages(pageIndex).FirstItem To ChartDefaults.Pages(pageIndex).LastItem
				ItemChecker.CheckItem(item, found)
				If found Then Exit For
			Next item
			DeactivateHelper.ApplyState(found, False)
			TimingState.PageMeter.SetStage(3)
			If mode <> -1 Then
				If mode <> 3 Then GoTo skiperror
				mode = -1
				If RunFlags.PlaySound Then Call SoundEffects.PlayEffect(1)
			End If
			' DoEvents lets user input change the flags tested below on each pass. Their order
			' decides which exit wins.
			Do
				If DisplayOptions.AutoRedraw Then ClipRegionHelpers.NeedsRedraw = True
				PageRequest.Column = columnIndex
				ColorPalette2.CurrentRow = rowIndex
				System.Windows.Forms.Application.DoEvents()
				
				' Continue Do returns to the top of the loop, so the IsDone test at the bottom is
				' not reached while paused.
				If ClipRegionHelpers.IsPaused Then Continue Do
				If ArchiveSettings.IsArchiveEnabled Then Call OverlayMenu.HideMenu()
				If SessionState.IsFinished Then GoTo endgame
				If ShapeLibraryPaths.UseDefault Then
					targetPage = pageIndex - 1
					Call ConfigurationHelper.GoToPage(targetPage, True)
					GoTo endrounds
				End If
				If CryptoState.IsCompressed Then
					CryptoState.IsCompressed = False
					GoTo skiperror
				End If
				
				' If both buttons are pressed, the Next target replaces the Back target because it
				' is computed second.
				If BackButton.IsPressed Or NextButton.IsPressed Then
					If BackButton.IsPressed Then
						Call ScreenUtilities.FindAdjacentTarget(27, targetPage)
					End If
					If NextButton.IsPressed Then
						Call ScreenUtilities.FindAdjacentTarget(28, targetPage)
					End If
					Call ConfigurationHelper.GoToPage(targetPage, True)
					GoTo endrounds
				End If
				
				' Waits out the held state before leaving with result 1.
				If LoadState.IsWaiting Then
					' The body runs at least once, then repeats until IsPlaybackHeld becomes
					' False.
					Do 
						System.Windows.Forms.Application.DoEvents()
					Loop Until Not PaletteBuffers.IsPlaybackHeld
					GoTo endrounds
				ElseIf ReloadState.IsSkipped Then 
					GoTo endrounds
				End If
				
				If RunFlags.IsCancelled Then GoTo skiperror
				
				' The layout is rebuilt only when the width, height or zoom differs from its saved
				' value.
				If BufferConfig.CurrentWidth <> TextStyles.SavedWidth Or WindowLayout.CurrentHeight <> LayoutCache.SavedHeight Or ViewState.CurrentZoom <> TimingState.SavedZoom Then
					Call LayoutManager.RecalculateLayout()
					Call LSD_Module1.RefreshViews(CellValue.CurrentPageNumber, True)
				End If
				
				If AppState.Mode <> 3 Then GoTo skiperror
				' Ending the loop this way falls into skiperror, so a finished loop still returns
				' 4.
				If LoopState.IsDone Then Exit Do
			Loop
skiperror: 
			result = 4
			GoTo endsub
		Else
			result = 4
			Exit Sub
		End If
' Result 1 follows page navigation, 3 follows SessionState.IsFinished, and 4 follows cancellation,
' a mode change or a finished loop.
endrounds: 
		result = 1
		GoTo endsub
endgame: 
		result = 3
endsub: 
		If DisplayOptions.AutoRedraw Then
			Call MainView.Redraw()
		End If
		ImageTileSet.IsBusy = False
		TimingState.PageMeter.Invalidate()
		TimingState.PageMeter.Update()
		WindowHelpers.RefreshLayout()
		DeactivateHelper.ApplyState(False, found)
		TimingState.PageMeter.SetStage(4)
	End Sub
	
	''' <summary>
	''' Leaves a status in ErrorCodes(slot): 0 on success, -1 for a missing file, -2 for an invalid
	''' image and -3 for a size mismatch. A matching message goes in ErrorMessages. The file name is
	''' stored first, so it is kept even when loading fails.
	''' </summary>
	Friend Sub LoadSlotImage(ByVal fontIndex As Integer, ByVal slot As Integer, ByVal reserved As Integer)
		Dim isValid As Boolean
		Dim fileFound As Boolean
		Dim zoom As Integer = PreviewSettings.Zoom
		Dim fileName As String
		
		fileName = FontCatalog.Fonts(fontIndex).FileName
		ClipRegionHelpers.ImageNames(slot) = fileName
		Call OverlayController.TryLoadImage(fileName, fileFound, isValid, ClipRegionHelpers.Images(slot))
		If Not fileFound Then GoTo MissingFile
		
		If Not isValid Then
			GoTo InvalidImage
		End If
		
		' The loaded image must match the catalog's width and height exactly, and a difference on
		' either axis counts as a mismatch.
		If ClipRegionHelpers.Images(slot).Width <> FontCatalog.Fonts(fontIndex).ImageWidth Or ClipRegionHelpers.Images(slot).Height <> FontCatalog.Fonts(fontIndex).ImageHeight Then GoTo SizeMismatch
		ClipRegionHelpers.ErrorCodes(slot) = 0
		ClipRegionHelpers.ErrorMessages(slot) = ""
		Exit Sub
		
MissingFile: 
		ClipRegionHelpers.ErrorCodes(slot) = -1
		ClipRegionHelpers.ErrorMessages(slot) = TextMeasurer.FormatMessage(MessageTexts.FileMissing, fileName, False)
		Exit Sub
		
SizeMismatch: 
		ClipRegionHelpers.ErrorCodes(slot) = -3
		ClipRegionHelpers.ErrorMessages(slot) = TextMeasurer.FormatMessage(VolumeInterop.DeviceLabel, fileName, False)
		Exit Sub
		
InvalidImage: 
		ClipRegionHelpers.ErrorCodes(slot) = -2
		ClipRegionHelpers.ErrorMessages(slot) = TextMeasurer.FormatMessage(ErrorTexts.InvalidFile, fileName, True)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Paints a cell in two passes: the border band outside the deflated cell, then the inside
	''' limited to the given region.
	''' </summary>
	Friend Sub ApplyClipRegion(ByVal index As Integer, ByVal clipRegion As Region)
		Dim calls As Integer = CallCounter.Calls
		Dim ratio As Single = Counter.Ratio
		CallCounter.Calls = calls + 1
		
		ClipRegionHelpers.Graphics2.SetClip(clipRegion, System.Drawing.Drawing2D.CombineMode.Replace)
		
		Dim bounds As Rectangle
		Dim clip As Rectangle
		Dim cell As Integer = ClipRegionHelpers.CellIds(index)
		CellGeometry.GetCellRectangle(4, cell, bounds)
		DisplayRoutines.GetCellBounds(4, cell, clip)
		RectangleHelpers.Deflate(1, clip)
		' Excluding the once-deflated cell leaves only the band between the region and the inner
		' area, which PaintRectangles fills.
		ClipRegionHelpers.Graphics2.SetClip(clip, System.Drawing.Drawing2D.CombineMode.Exclude)
		RectangleHelpers.Deflate(2, clip)
		If Not ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then WindowUtilities.PaintRectangles(bounds, clip)
		' Replace is needed first because the earlier Exclude would otherwise remain in the clip
		' during the intersection.
		ClipRegionHelpers.Graphics2.SetClip(clipRegion, System.Drawing.Drawing2D.CombineMode.Replace)
		ClipRegionHelpers.Graphics2.SetClip(clip, System.Drawing.Drawing2D.CombineMode.Intersect)
		If Not ClipRegionHelpers.Graphics2.IsVisibleClipEmpty Then
			Call CellGeometry.DrawCell(4, cell, ExportState.CurrentLayer, ClipRegionHelpers.Graphics2.Clip)
			Call RedrawHelpers.RedrawItem(cell, clip)
			Call CellOverlay.DrawOverlay(cell)
		End If
	End Sub
	
	''' <summary>
	''' Arrays in each group are indexed together by the same cell, item, page, shape or layer
	''' number, so every array in a group gets the same new size.
	''' </summary>
	Friend Sub ResizeItemArrays(ByVal cellCount As Integer, ByVal itemCount As Integer, ByVal pageCount As Integer, ByVal shapeCount As Integer, ByVal layerCount As Integer)
		Dim resizeCount As Integer = ResizeCounter.Count
		ResizeCounter.Count = resizeCount + 1
		Dim newSize As Integer = cellCount
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.CellLeft, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.CellTop, newSize)
		newSize = itemCount
		FileLoader.ExpandFloats(ClipRegionHelpers.ItemScales, newSize)
		ScreenUtilities.ResizeRectangles(ClipRegionHelpers.ItemBounds, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ItemColors, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ItemStyles, newSize)
		newSize = pageCount
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.PageNumbers, newSize)
		ScreenUtilities.ResizeRectangles(ClipRegionHelpers.PageBounds, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.PageFlags, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.PageOrder, newSize)
		newSize = shapeCount
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ShapeTypes, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ShapeLeft, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ShapeTop, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ShapeWidth, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ShapeHeight, newSize)
		ScreenUtilities.ResizeRectangles(ClipRegionHelpers.ShapeBounds, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ShapeColors, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ShapeBorders, newSize)
		' ReDim Preserve keeps the existing fills and sets the upper bound to newSize.
		ReDim Preserve ClipRegionHelpers.ShapeFills(newSize)
		TextArrays.ResizeTexts(ClipRegionHelpers.ShapeSounds, newSize)
		TextArrays.ResizeTexts(ClipRegionHelpers.ShapeTexts, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ShapeLinks, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ShapeGroups, newSize)
		ImageArrays.ResizeImages(ClipRegionHelpers.ShapeImages, newSize)
		FontArrays.ResizeFonts(ClipRegionHelpers.ShapeFonts, newSize)
		ImageArrays.ResizeImages(ClipRegionHelpers.ShapeMasks, newSize)
		FileLoader.ExpandFloats(ClipRegionHelpers.ShapeAngles, newSize)
		newSize = layerCount
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.LayerIds, newSize)
		FileLoaderHelpers.ResizeArray(ClipRegionHelpers.LayerFlags, newSize)
	End Sub
	
	Friend Sub InvalidateAll(ByVal cellIndex As Integer, ByRef changed As Boolean)
		Dim resizeCount As Integer = ResizeCounter.Count
		Dim ratio As Single = SecureStreamState.ProgressRatio
		ResizeCounter.Count = resizeCount + 1
		' Forwards the cell with -1 as the first argument, and changed is filled by the
		' invalidator.
		CellInvalidator.Invalidate(-1, cellIndex, changed)
	End Sub
	
	''' <summary>
	''' The entry's Frame picks the rule, and for any value other than 1 or 2 pixels is left as the
	''' caller passed it. For example, with Count 12 and Dpi 72, unit 2 gives 12 * 96 / 72 = 16, and
	''' unit 1 with a catalog Scale of 1.5 gives 24.
	''' </summary>
	Friend Sub ConvertUnitsToPixels(ByVal fontIndex As Integer, ByRef pixels As Single)
		Dim depth As Integer = DepthCounter.Depth
		Dim catalogIndex As Integer
		Dim unit As Integer
		With FontStyleTable.FontEntries(fontIndex)
			unit = .Frame
			catalogIndex = .Index
		End With
		If unit = 1 Then
			pixels = FontStyleTable.FontEntries(fontIndex).Count * FontCatalog.Fonts(catalogIndex).Scale * 96.0F / ClipRegionHelpers.Dpi
		End If
		If unit = 2 Then
			pixels = FontStyleTable.FontEntries(fontIndex).Count * 96 / ClipRegionHelpers.Dpi
		End If
	End Sub
	
End Module
