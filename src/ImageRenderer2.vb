''' <summary>
''' Paints the current image and the dirty layers onto a shared canvas, and runs a polling loop that
''' drives media playback and turns navigation flags into a result code. It also keeps a nine-slot
''' file cache that evicts the least recently stamped entry, reads text-style records whose field
''' layout depends on a format version, and holds small formatting, scroll-bar and bounds helpers.
''' Several routines report results through ByRef parameters and module-level state instead of
''' return values.
''' </summary>
Module ImageRenderer2
	Friend Sub PaintImage()
		Dim bounds As Rectangle
		' Removes any clip left on the canvas so the full image rectangle is drawn.
		DrawingSurface.Canvas.ResetClip()
		bounds = ClipRegionHelpers.ImageBounds
		Dim image As Image = Nothing
		' The image arrives through the ByRef argument, and DrawImage scales it to the bounds
		' rectangle.
		DisplayManager.LoadCurrentImage(image)
		DrawingSurface.Canvas.DrawImage(image, bounds)
	End Sub

	Friend Sub AdvanceCursor(ByVal cellId As Integer, ByRef reachedEnd As Boolean)
		RegionPainter.TryAdvanceCursor(cellId, reachedEnd)
	End Sub

	''' <summary>
	''' Sets result to 4 when playback stops or cannot run, 1 when another song or page is
	''' requested, and 3 when an end is requested.
	''' </summary>
	Friend Sub WaitForPlayback(ByVal itemIndex As Integer, ByVal position As Integer, ByVal stateIndex As Integer, ByVal trackNumber As Integer, ByVal stopIndex As Integer, ByRef result As Integer)
		Dim timerElapsed As Boolean
		Dim playState As WMPLib.WMPPlayState
		Dim targetIndex As Integer
		' Any stopIndex other than -1 stops playback at once and skips the loop.
		If stopIndex <> -1 Then
			FileLoaderHelpers.StopPlayback()
			DisplayManager.SetDisplayMode(2, StatusFormat.Idle, StatusFormat.Idle)
			TimingState.MainWindow.UpdateButtons()
		ElseIf Not ImageFormatSettings.IsCompressed OrElse Not WindowState2.IsReady OrElse frameTick.ItemCount <= 0 OrElse PlayerMode.Current = 3 Then
			FileLoaderHelpers.StopPlayback()
			DisplayManager.SetDisplayMode(2, StatusFormat.Idle, StatusFormat.Idle)
			TimingState.MainWindow.UpdateButtons()
		Else
			' Each pass pumps the message queue with DoEvents so the polled flags can change. The
			' loop leaves only through a GoTo or when media has ended or stopped while
			' auto-advance is off.
			Do
				If InputState.RepaintRequested Then ClipRegionHelpers.NeedsRepaint = True
				TrackInfo.Number = trackNumber
				ItemInfo.Index = position
				System.Windows.Forms.Application.DoEvents()
				' While paused, the rest of the pass is skipped and the loop keeps spinning on
				' DoEvents.
				If ClipRegionHelpers.IsPaused = True Then Continue Do
				If ArchiveSettings.IsArchiveEnabled Then Writer.ResetState(stateIndex)
				If NavigationState.EndRequested Then GoTo outOfRange
				' If both flags are set, the next item wins because the second assignment runs
				' last; with itemIndex 5, targetIndex becomes 6.
				If ShapeLibraryPaths.PreviousRequested = True OrElse CryptoState.IsCompressed = True Then
					If ShapeLibraryPaths.PreviousRequested Then targetIndex = itemIndex - 1
					If CryptoState.IsCompressed Then targetIndex = itemIndex + 1
					ConfigurationHelper.GoToPage(targetIndex, True)
					GoTo nextSong
				End If
				' If both arrows are down, the right-arrow lookup runs second, so its target is
				' the one used.
				If ArrowLeftState.IsDown = True OrElse ArrowRightState.IsDown = True Then
					If ArrowLeftState.IsDown Then ScreenUtilities.FindAdjacentTarget(27, targetIndex)
					If ArrowRightState.IsDown Then ScreenUtilities.FindAdjacentTarget(28, targetIndex)
					ConfigurationHelper.GoToPage(targetIndex, True)
					GoTo nextSong
				End If
				If SliderState.IsDragging Then
					' Keeps the UI responsive while the page meter is held; its release clears
					' both flags.
					Do
						System.Windows.Forms.Application.DoEvents()
					Loop Until PaletteBuffers.IsPlaybackHeld = False
					GoTo nextSong
				End If
				If CancelState.IsCancelled Then GoTo nextSong
				If ColorBuffers.ReloadRequested Then
					ConfigurationHelper.GoToPage(itemIndex, True)
					GoTo nextSong
				End If
				' A difference in any one of width, height or zoom between the requested and
				' current values triggers a relayout and a refresh of the current page.
				If BufferConfig.RequestedWidth <> TextStyles.CurrentWidth OrElse SizeConfig.RequestedHeight <> SizeState.CurrentHeight OrElse ZoomConfig.RequestedZoom <> TimingState.CurrentZoom Then
					LayoutManager.RecalculateLayout()
					LSD_Module1.RefreshViews(CellValue.CurrentPageNumber, True)
				End If
				If AppOptions.Volume <> VolumeState.AppliedVolume Then LayerPainter.ApplyVolume(position, 2)
				TimingState.MainWindow.UpdateButtons()
				MediaPlayer.GetPlayState(playState)
				If ClipRegionHelpers.IsAutoAdvance Then
					ViewRenderer.CheckTimerElapsed(timerElapsed)
					If timerElapsed Then
						SlideShow.AdvanceSlide()
						OverlayManager.SelectOverlay(-1)
					End If
				End If
				' With auto-advance on, ended media does not end the loop, which keeps polling
				' until the timer advances the slide.
				If playState = WMPLib.WMPPlayState.wmppsMediaEnded OrElse playState = WMPLib.WMPPlayState.wmppsStopped Then
					If Not ClipRegionHelpers.IsAutoAdvance Then Exit Do
				End If
			Loop
		End If
		result = 4
		Exit Sub
nextSong:
		result = 1
		Exit Sub
outOfRange:
		result = 3
	End Sub

	''' <summary>
	''' Gives "-" for -1 and decimal text otherwise, so 7 gives "7".
	''' </summary>
	Friend Sub FormatIndex(ByVal index As Integer, ByRef text As String)
		If index <> -1 Then text = index.ToString()
		If index = -1 Then text = "-"
	End Sub

	Friend Sub DrawCaption(ByVal captionIndex As Integer, ByVal area As Rectangle)
		WindowHelpers.DrawCenteredText(ClipRegionHelpers.Graphics2, ClipRegionHelpers.Captions(captionIndex), ThemeColors.TextColor, area)
	End Sub

	''' <summary>
	''' A hit returns the stored target and refreshes its timestamp. A miss takes the first empty
	''' slot from 1 to 9, or else evicts the slot with the smallest timestamp, then copies the file
	''' and records it there.
	''' </summary>
	Friend Sub CacheFileEntry(ByVal sourcePath As String, ByRef success As Boolean, ByRef cachedPath As String)
		Dim oldestSlot As Integer
		Dim copied As Boolean
		Dim tempPath As String = Nothing
		Dim tempCreated As Boolean
		' Any error is logged, then control passes through resumePoint to cancel, so the caller
		' sees success False and an empty path.
		On Error GoTo errorHandler
		Dim slot As Integer = Array.IndexOf(FileCache.SourcePaths, sourcePath)
		Dim oldestTicks As Long
		Dim i As Integer
		Dim targetPath As String
		If slot <> -1 Then
			targetPath = CachePaths.Targets(slot)
			SignalSettings.TimestampHistory(slot) = Now.Ticks
		Else
			slot = -1
			For i = 1 To 9
				If String.IsNullOrEmpty(FileCache.SourcePaths(i)) Then
					slot = i
					Exit For
				End If
			Next
			If slot = -1 Then
				oldestTicks = Long.MaxValue
				For i = 1 To 9
					' The comparison is strict, so on equal timestamps the lowest-numbered slot is
					' chosen; with stamps 300, 100 and 200 in slots 1 to 3, slot 2 is evicted.
					If SignalSettings.TimestampHistory(i) < oldestTicks Then
						oldestSlot = i
						oldestTicks = SignalSettings.TimestampHistory(oldestSlot)
					End If
				Next
				CacheCleaner.ReleaseSlot(oldestSlot)
				slot = oldestSlot
			End If
			FileCopier.CopyToTemp(sourcePath, copied, tempCreated, tempPath)
			' The copy must both succeed and produce a temp file before it is renamed.
			If Not copied Then GoTo cancel
			If Not tempCreated Then GoTo cancel
			' The temp file keeps its name but takes the source's extension, so x.tmp copied from
			' a.png becomes x.png.
			targetPath = System.IO.Path.ChangeExtension(tempPath, System.IO.Path.GetExtension(sourcePath))
			System.IO.File.Move(tempPath, targetPath)
			' The slot records the source and target only after the move has succeeded.
			FileCache.SourcePaths(slot) = sourcePath
			CachePaths.Targets(slot) = targetPath
			SignalSettings.TimestampHistory(slot) = Now.Ticks
		End If
		success = True
		cachedPath = targetPath
		Exit Sub
cancel:
		success = False
		cachedPath = ""
		Exit Sub
resumePoint:
		' Resume Next stays on for the cancel assignments, so they cannot raise the handler again.
		On Error Resume Next
		GoTo cancel
errorHandler:
		ErrorLog.Record()
		Resume resumePoint
	End Sub

	''' <summary>
	''' Empties the record count and cuts each array back to a single element at index 0.
	''' </summary>
	Friend Sub InitializeArrays()
		RecordHeader.Count = 0
		ReDim RecordHeader.Names(0)
		ReDim TimingState.StartTicks(0)
		ReDim SelectionState.Indexes(0)
		ReDim ListDefaults.Widths(0)
		ReDim SignalSettings.DelayTaps(0)
	End Sub

	''' <summary>
	''' Repaints the dirty area inside the active layer's bounds, then repaints each higher layer
	''' only where its region overlaps that area, so upper layers stay drawn on top.
	''' </summary>
	Friend Sub PaintDirtyLayers()
		Dim clip As Region
		AudioPlayback.ResetFlags()
		RenderFlags.IsClipping = True
		' Cloning leaves the shared dirty region untouched by Intersect.
		clip = ClipRegionHelpers.DirtyRegion.Clone()
		clip.Intersect(ClipRegionHelpers.LayerBounds(DrawingSettings.ActiveLayer))
		If Not clip.IsEmpty(DrawingSurface.Canvas) Then
			LayerPainter.PaintLayer(DrawingSettings.ActiveLayer, clip)
			For layer As Integer = DrawingSettings.ActiveLayer + 1 To ClipRegionHelpers.LayerCount
				Dim layerClip As Region
				' IsPainting is true only while an upper layer is being painted.
				RecordHeader.IsPainting = True
				layerClip = ClipRegionHelpers.LayerRegions(layer).Clone()
				layerClip.Intersect(clip)
				If Not layerClip.IsEmpty(DrawingSurface.Canvas) Then
					LayerPainter.PaintLayer(layer, layerClip)
				End If
				' Each per-layer region is disposed within its own pass, which frees its GDI
				' handle before the next layer.
				layerClip.Dispose()
				layerClip = Nothing
				RecordHeader.IsPainting = False
			Next
			OverlayManager.InvalidateOverlay(clip)
		End If
		clip.Dispose()
		clip = Nothing
	End Sub

	Friend Sub WriteRecord(ByVal index As Integer, ByRef stream As System.IO.MemoryStream)
		MiscUtilities.ExtractVerifiedBlock(TextExporter.OutputStream, 1, 1, 1, 5, 6, RecordHeader.Offsets(index), SlideLayout.Lengths(index), ExportOptions.Checksums(index), PreviewSettings2.PageIndexes(index), DeviceSettings.Flags(index), FontSettings.Versions(index), stream)
	End Sub

	''' <summary>
	''' With recordIndex -1, reads a count and then records 1 to count. Otherwise it reads one
	''' record into that index, and the field layout depends on version.
	''' </summary>
	Friend Sub ReadRecords(ByVal reader As System.IO.BinaryReader, ByVal version As Integer, ByVal recordIndex As Integer)
		Dim lastIndex As Integer
		Dim unusedByte As Integer
		Dim link As String = Nothing
		If recordIndex = -1 Then
			PathConstants.RecordCount = reader.ReadInt16()
			' A count outside 0 to 3000 raises error 4008 before any resizing.
			If PathConstants.RecordCount < 0 OrElse PathConstants.RecordCount > 3000 Then
				Err.Raise(4008)
			End If
			DisplayManager.ResizeRecords(PathConstants.RecordCount)
		End If
		Dim linkType, reservedByte, kind As Integer
		Dim style As TextRenderModule.StringFormatStyle
		Dim firstIndex As Integer
		If recordIndex = -1 Then
			firstIndex = 1
			lastIndex = PathConstants.RecordCount
		End If
		If recordIndex <> -1 Then
			firstIndex = recordIndex
			lastIndex = recordIndex
		End If
		For i As Integer = firstIndex To lastIndex
			kind = reader.ReadByte()
			style.Frame = kind
			style.Index = reader.ReadByte()
			style.Count = reader.ReadInt16()
			style.X = reader.ReadSingle()
			style.Y = reader.ReadSingle()
			style.Width = reader.ReadSingle()
			style.Height = reader.ReadSingle()
			' Versions 4 and below hold an extra byte here, which is read and discarded.
			If version <= 4 Then
				reservedByte = reader.ReadByte()
			End If
			' Before version 10 these fields are absent and get defaults.
			If version <= 9 Then
				style.Bold = False
				style.MultiLine = False
				style.Wrap = False
				style.Mode = 0
			End If
			If version >= 10 Then
				style.Bold = reader.ReadByte() <> 0
				style.MultiLine = reader.ReadByte() <> 0
				style.Wrap = reader.ReadByte() <> 0
				style.Mode = reader.ReadInt16()
			End If
			StringIO.ReadString(reader, style.Title)
			StringIO.ReadString(reader, style.SubTitle)
			style.ShowTitle = reader.ReadByte() <> 0
			style.ShowSubTitle = reader.ReadByte() <> 0
			style.ShowBorder = reader.ReadByte() <> 0
			style.ShowShadow = reader.ReadByte() <> 0
			style.BorderWidth = reader.ReadInt16()
			ColorIO.ReadColor(reader, style.BorderColor)
			ColorIO.ReadColor(reader, style.FillColor)
			style.Alignment = CType(reader.ReadInt32(), StringAlignment)
			style.LineAlignment = CType(reader.ReadInt32(), StringAlignment)
			If version <= 4 Then
				unusedByte = reader.ReadByte()
			End If
			' Versions up to 4 imply NoWrap True, and from version 5 the flag is stored.
			If version <= 4 Then
				style.NoWrap = True
			End If
			If version >= 5 Then
				style.NoWrap = reader.ReadByte() <> 0
			End If
			' Up to version 14 a single link string is stored. A non-empty link sets Status 9 and
			' fills both Text and Arguments, while an empty one sets Status 0.
			If version <= 14 Then
				StringIO.ReadString(reader, link)
				If link.Length = 0 Then
					linkType = 0
				Else
					linkType = 9
				End If
				style.Status = linkType
				style.Name = ""
				style.Caption = ""
				style.Text = link
				style.Arguments = link
			End If
			If version >= 15 Then
				style.Status = reader.ReadByte()
				StringIO.ReadString(reader, style.Name)
				StringIO.ReadString(reader, style.Caption)
				StringIO.ReadString(reader, style.Text)
				StringIO.ReadString(reader, style.Arguments)
			End If
			StringIO.ReadString(reader, style.ClassName)
			style.Option1 = reader.ReadInt16()
			style.Option2 = reader.ReadInt16()
			FontStyleTable.FontEntries(i) = style
		Next
	End Sub

	Friend Sub ConfigureScrollBar(ByVal scrollBar As System.Windows.Forms.VScrollBar)
		Dim smallStep As Integer
		smallStep = 1
		Dim largeStep As Integer = 4
		With scrollBar
			.Minimum = 1
			' WinForms caps the user-reachable value at Maximum minus LargeChange plus 1, so 68
			' gives 65.
			.Maximum = 65 + largeStep - 1
			.SmallChange = smallStep
			.LargeChange = largeStep
		End With
	End Sub

	''' <summary>
	''' With initialize False, the incoming bounds must already cover the point at firstIndex,
	''' because the loop starts at the next one. With xs of 3, 1 and 5, minX ends at 1 and maxX at
	''' 5.
	''' </summary>
	Friend Sub ComputeBounds(ByVal initialize As Boolean, ByVal xs As Single(), ByVal ys As Single(), ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByRef minX As Single, ByRef minY As Single, ByRef maxX As Single, ByRef maxY As Single)
		If initialize Then
			minX = xs(firstIndex)
			minY = ys(firstIndex)
			maxX = minX
			maxY = minY
		End If
		For i As Integer = firstIndex + 1 To lastIndex
			Dim x, y As Single
			x = xs(i)
			y = ys(i)
			If x < minX Then minX = x
			If y < minY Then minY = y
			If x > maxX Then maxX = x
			If y > maxY Then maxY = y
		Next
	End Sub
End Module
