' Resets shared arrays, centres the mouse cursor on a control, switches the active mode and
' refreshes views, keeping all state in fields of other modules. SetModeState copies three colours
' from the current palette entry into shared fields, then runs startup if that has not happened
' yet. ApplyVisibility takes one of two paths depending on DrawTileImage.IsTiled: in tiled mode it
' moves to the given page, and otherwise it refreshes the views and flags a repaint.
Option Strict Off
Option Explicit On
Friend Module CursorAndPanelHelper
	Friend Sub AllocateDefaultArrays()
		' Both values are read before they are incremented, so StepCount gets the old sum: caption
		' index 3 and scale 2.6 give 3 + CInt(2.6) = 6.
		Dim captionIndex As Integer = WindowSettings.CaptionIndex
		Dim scale As Single = NumericDefaults.ScaleFactor
		WindowSettings.CaptionIndex = captionIndex + 1
		NumericDefaults.ScaleFactor = scale + 1
		StepCounters.StepCount = captionIndex + CInt(scale)
		ExportState.PageIndex = 0
		' ReDim to (0) leaves each array with a single element at index 0 and discards its earlier
		' contents.
		ReDim TextureDefaults.Offsets(0)
		ReDim ImageFormatSettings.StripOffsets(0)
		ReDim ColorTables.Indexes(0)
		ReDim GlyphTables.Widths(0)
		ReDim ShapeLibraryPaths.PathIds(0)
		ReDim PayloadTables.Data(0)
	End Sub
	Friend Sub CenterCursorOnControl(ByVal target As System.Windows.Forms.Control)
		DocumentExportOptions.ExportedPages = DocumentExportOptions.ExportedPages + 1
		Dim screenPoint As System.Drawing.Point
		Dim screenBounds As System.Drawing.Rectangle
		With target
			' Integer division gives the centre of the client area, for example (50, 25) for a 101
			' x 50 client, before it is converted to screen coordinates.
			screenPoint = .PointToScreen(New System.Drawing.Point(.ClientRectangle.Width \ 2, .ClientRectangle.Height \ 2))
		End With
		screenBounds = PreviewSettings.ScreenBounds
		With screenPoint
			If .X < screenBounds.Left Then .X = screenBounds.Left
			If .Y < screenBounds.Top Then .Y = screenBounds.Top
			' Rectangle.Right and Bottom are exclusive, so the last usable pixel is one less: with
			' Right 1920, X is clamped to 1919.
			If .X > screenBounds.Right - 1 Then .X = screenBounds.Right - 1
			If .Y > screenBounds.Bottom - 1 Then .Y = screenBounds.Bottom - 1
			System.Windows.Forms.Cursor.Position = New System.Drawing.Point(.X, .Y)
		End With
	End Sub
	Friend Sub AllocateStringTables()
		StepCounters.StepCount = StepCounters.StepCount + 1
		PlayerStrings.Count = 0
		ReDim ClipRegionHelpers.RegionIds(0)
		ReDim GraphemeResources.Strings(0)
		ReDim LabelTables.Ids(0)
		ReDim CaptionTables.Offsets(0)
	End Sub
	Friend Sub SetModeState(ByVal mode As Integer)
		Counter.FrameCount = Counter.FrameCount + 1
		ModeTracker.ChangeCount = ModeTracker.ChangeCount + 1
		Dim currentItem As Integer = ClipRegionHelpers.CurrentItem
		Dim modeWidth As Integer
		Dim modeName As String = Nothing
		DeactivateHelper.GetMessageText(mode, modeName)
		' Only modes 90 and 91 set a width; any other mode leaves modeWidth at 0.
		Select Case mode
			Case 90
				modeWidth = 8
			Case 91
				modeWidth = 9
		End Select
		CryptoStore.ModeId = mode
		ModeInfo.Name = modeName
		ToolState.ModeWidth = modeWidth
		' The three colours are read with the same currentItem index, so they come from one
		' palette entry.
		ActiveColors.ForeColor = RichTextDefaults.Palettes(ClipRegionHelpers.PaletteIndex).ForeColors(currentItem)
		ClosingCounter.BackColor = RichTextDefaults.Palettes(ClipRegionHelpers.PaletteIndex).BackColors(currentItem)
		LineStyle.Color = RichTextDefaults.Palettes(ClipRegionHelpers.PaletteIndex).LineColors(currentItem)
		If Not ClipRegionHelpers.IsInitialized Then
			ImageRenderer.RunStartup()
		End If
		FontSettings.IsDirty = True
	End Sub
	Friend Sub NoOpStep()
	End Sub
	Friend Sub ApplyVisibility(ByVal itemIndex As Integer)
		PrintLayout.CopyCount = PrintLayout.CopyCount + 1
		' Both paths update the toolbar.
		If DrawTileImage.IsTiled = False Then
			If PreviewOptions.AutoRefresh = True Then
				PreviewRefresher.Refresh(2)
			End If
		End If
		ProjectInfo.ToolBarHost.UpdateToolBarStates()
		If DrawTileImage.IsTiled Then
			ConfigurationHelper.GoToPage(itemIndex, False)
		End If
		If DrawTileImage.IsTiled = False Then
			LSD_Module1.RefreshViews(itemIndex, False)
		End If
		If DrawTileImage.IsTiled = False Then
			CanvasFlags.NeedsRepaint = True
			PaletteBuffers.IsPlaybackHeld = True
		End If
	End Sub
End Module
