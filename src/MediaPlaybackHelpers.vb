''' <summary>
''' Provides helpers for reading a style record from a binary stream, shutting down the loaded
''' document, computing cell centres and flip or rotate matrices, reporting MCI errors, and building
''' per-line number and position tables. ReadShapeData reads fields in a fixed order set by a kind
''' byte and the file version, so the reader must sit at the start of the record.
''' BuildTransformMatrix calls GetRectCenter to find the rotation centre for kind 21.
''' BuildLengthTables fills LineNumbers, LineStarts, LineEnds and BufferSizes.ReadBufferSize, then
''' shifts the numbers past archived items.
''' </summary>
Module MediaPlaybackHelpers

	Friend Sub ReadShapeData(ByVal reader As System.IO.BinaryReader, ByVal fileVersion As Integer, ByRef style As TextRenderModule.ControlStyle)
		Dim index As Integer

		Dim itemCount As Integer
		With style
			itemCount = 40

			Dim version As Integer
			Dim styleKind As Integer

			Dim itemUsed As Boolean
			Dim firstItem As Boolean = True

			styleKind = reader.ReadByte

			.DividerY = styleKind

			' Files up to version 2 carry no version byte, so 2 is assumed and nothing is read.
			' From version 3 the byte is read from the stream.
			If fileVersion <= 2 Then
				version = 2
			End If

			If fileVersion >= 3 Then
				version = reader.ReadByte
			End If

			.FillMode = version

			.SelectedIndex = reader.ReadByte

			For index = 1 To itemCount
				itemUsed = reader.ReadByte <> 0
				.Selected(index) = itemUsed

				' A used slot holds these fields in order: a key (kinds 1 and 3), a position and
				' size block (kinds 2 and 4), a caption (kinds 1 and 2), then a tooltip and two
				' Int16 indexes. Kind 3, for example, reads a key and a tooltip but no caption.
				If itemUsed Then
					If styleKind = 1 Or styleKind = 3 Then
						StringIO.ReadString(reader, .Keys(index))

						' The font block appears once, after the first used key, and is shared by
						' every item. Later keys are not followed by it.
						If firstItem Then
							StringIO.ReadString(reader, .FontName)

							.Bold = reader.ReadByte <> 0
							.Italic = reader.ReadByte <> 0
							.FontSize = reader.ReadInt16

							ColorIO.ReadColor(reader, .HighlightColor)

							firstItem = False
						End If
					End If

					If styleKind = 2 Or styleKind = 4 Then
						.ItemX(index) = reader.ReadByte
						.ItemY(index) = reader.ReadInt16
						.ItemWidths(index) = reader.ReadSingle
						.ItemHeights(index) = reader.ReadSingle

					End If

					If styleKind = 1 Or styleKind = 2 Then
						StringIO.ReadString(reader, .Captions(index))
					End If

					StringIO.ReadString(reader, .Tooltips(index))

					.ColorIndexes(index) = reader.ReadInt16
					.ImageIndexes(index) = reader.ReadInt16

				End If
			Next

			' styleKind is reused here as the Int16 count of trailing strings. Strings past
			' UBound(.Values) are still read into extraLabel and then dropped, which keeps the
			' stream aligned.
			styleKind = reader.ReadInt16

			Dim extraLabel As String = ""
			For index = 1 To styleKind
				If index <= UBound(.Values) Then
					StringIO.ReadString(reader, .Values(index))
				Else
					StringIO.ReadString(reader, extraLabel)
				End If
			Next

		End With

	End Sub

	Function ScaleByThousandth(ByVal value As Integer, ByVal factor As Integer) As Integer
		' The product is widened to Long so it cannot overflow Integer before the division. CInt
		' rounds halves to even: 1500 gives 2, and 2500 also gives 2.
		ScaleByThousandth = CInt(CLng(value) * CLng(factor) / 1000)
	End Function

	Sub CloseAndReset(ByVal redrawScreen As Boolean)
		' Settings are saved, when option 23 is set, before any stream is closed or any state is
		' reset.
		If EffectDefaults.OptionFlags(23) Then UserSettings.Save()
		'Free objects created earlier
		SplineKnotsX.InputStream.Close()
		TextExporter.OutputStream.Close()
		PlaybackState.Reset()
		MediaState.IsLoaded = False
		ScaleTracker.LastFileName = ""

		EditorState.IsModified = False
		AudioPlayerHelpers.CloseMedia()
		WindowState2.IsMaximized = False
		DocumentState.Reset()
		PageCacheTools.ClearCache()
		SelectionTools.SetSelection(-1)
		UndoHistory.Clear()
		If redrawScreen Then ScreenHelper.Surface.Redraw()

	End Sub

	Function GetRectCenter(ByVal kind As Integer, ByVal index As Integer) As System.Drawing.PointF
		Dim centerX As Single
		Dim top, width As Single
		Dim left As Single
		Dim height As Single
		CellGeometry.GetCellBounds(kind, index, left, top, width, height)
		' With left 10 and width 30, centerX is 25. Fractions are kept.
		centerX = left + width / 2
		Dim centerY As Single = top + height / 2
		GetRectCenter = New System.Drawing.PointF(centerX, centerY)

	End Function

	Sub ComputeScaledOffsets(ByVal index As Integer, ByRef x As Integer, ByRef y As Integer)

		Dim centerX, centerY As Integer
		TextDrawing.ComputeCenterPoint(1, index, centerX, centerY)
		With FontCatalog.Items(index)
			' Fix truncates toward zero. An offset of -7 with divisor 2 adds -3, not -4.
			x = centerX + CInt(Fix(.OffsetX / ClipRegionHelpers.ScaleDivisor))
			y = centerY + CInt(Fix(.OffsetY / ClipRegionHelpers.ScaleDivisor))
		End With

	End Sub

	Function BuildTransformMatrix(ByVal kind As Integer, ByVal index As Integer, ByVal bounds As Rectangle, ByVal flipHorizontal As Boolean, ByVal flipVertical As Boolean, ByVal rotate As Boolean, ByVal angle As Integer) As System.Drawing.Drawing2D.Matrix
		Dim centerX As Integer

		Dim m11, m22 As Single
		Dim dx, dy As Single
		Dim mirrored As Boolean
		Dim rotated As Boolean
		Dim transform As System.Drawing.Drawing2D.Matrix
		Dim center As System.Drawing.PointF
		Dim m12, m21, left, width As Single
		Dim centerY As Integer
		Dim top, height As Single

		' Only kind 1 uses bounds, and kind 21 fetches its own cell bounds. Any other kind leaves
		' left, top, width and height at zero.
		If kind = 1 Then
			left = bounds.Left
			top = bounds.Top
			width = bounds.Width
			height = bounds.Height
		End If
		If kind = 21 Then CellGeometry.GetCellBounds(kind, index, left, top, width, height)

		rotated = rotate And Not (angle = 0)

		'Define the matrix
		m11 = 1.0#
		m12 = 0.0#
		m21 = 0.0#
		m22 = 1.0#
		dx = 0.0#
		dy = 0.0#
		mirrored = False

		If flipHorizontal Then
			If Not flipVertical Then
				m11 = -1.0#
				' This mirrors about the vertical centre line, x' = -x + 2*left + width. With left
				' 10 and width 20, x=10 maps to 30.
				dx = left * 2 + width
				mirrored = True
			End If
		End If

		If Not flipHorizontal Then
			If flipVertical Then
				m22 = -1.0#
				dy = top * 2 + height
				mirrored = True
			End If
		End If

		' A flip on both axes is a point reflection. When rotating, it is folded into the angle as
		' +180 and the matrix stays identity. mirrored stays False.
		If flipHorizontal Then
			If flipVertical Then
				If Not rotated Then
					m11 = -1.0#
					m22 = -1.0#
					dx = left * 2 + width
					dy = top * 2 + height
				End If
				If rotated Then
					angle = angle + 180
				End If
			End If
		End If
		'Invert angle if mirrored
		If mirrored Then angle = -angle

		'Apply matrix
		transform = New System.Drawing.Drawing2D.Matrix(m11, m12, m21, m22, dx, dy)

		'Undo rotation if needed
		If rotated Then
			' Together with the mirror negation, a single flip rotates by the original angle. With
			' no flip the angle is negated. RotateAt prepends by default, so the rotation acts
			' before the flip.
			angle = -angle
			'Rotate about center
			If kind = 1 Then
				' Integer division drops the half pixel. Width 5 at left 0 gives a centre of 2,
				' while GetRectCenter would give 2.5.
				centerX = bounds.Left + bounds.Width \ 2
				centerY = bounds.Top + bounds.Height \ 2
				center = New System.Drawing.PointF(centerX, centerY)
			End If
			If kind = 21 Then center = GetRectCenter(kind, index)
			transform.RotateAt(angle, center)
		End If
		BuildTransformMatrix = transform

	End Function

	Sub GetMinimumWindowSize(ByVal form As System.Windows.Forms.Form, ByRef windowSize As System.Drawing.Size)
		Dim borderWidth, borderHeight As Integer

		With form
			' Border thickness is the outer size minus the client size. It is passed with a 500 by
			' 400 base size to produce windowSize.
			borderWidth = form.Width - form.ClientRectangle.Width
			borderHeight = form.Height - form.ClientRectangle.Height

			WindowSizing.AddBorders(borderWidth, borderHeight, New System.Drawing.Size(500, 400), windowSize)
		End With
	End Sub

	Sub ReportMciError(ByVal deviceId As Integer, ByVal message As String, ByVal errorCode As Integer)
		Dim result As Integer
		Dim errorText, shownText As String
		' Errors in the lookup, logging or message box are ignored, so the device command below
		' still runs. Integer.MinValue means no device and skips it.
		On Error Resume Next
		If DrawTileImage.ShowErrors Then
			errorText = Space(128)
			result = MciNative.mciGetErrorString(errorCode, errorText, errorText.Length)
			ErrorLog.LogMciError(result, errorText)

			shownText = TextMeasurer.GetLocalizedText(LanguageSettings.Language, message, True)
			MsgBox(shownText, MsgBoxStyle.Exclamation)
		End If


		If deviceId <> Integer.MinValue Then result = MciNative.mciSendCommandGeneric(deviceId, 2056, 2, SelectionBounds.GenericParams)
	End Sub

	Sub BuildLengthTables(ByVal startAtSecondBreak As Boolean, ByVal excludeLastBreak As Boolean, ByVal firstNumber As Integer)
		Dim lastBreak As Integer
		Dim archiveIndex As Integer

		Dim count As Integer
		Dim position As Integer
		Dim firstPosition As Integer
		Dim number As Integer
		Dim startBreak As Integer
		Dim breakIndex As Integer

		' With a single line, one entry numbered firstNumber covers position 1.
		If SourceText.LineCount = 1 Then
			BufferSizes.ReadBufferSize = 1
			LineNumbers.Values(1) = firstNumber - 1 + 1
			LineStarts.Values(1) = 1
			LineEnds.Values(1) = 1
		End If
		If SourceText.LineCount > 1 Then
			If Not startAtSecondBreak Then startBreak = 1 Else startBreak = 2
			If Not excludeLastBreak Then lastBreak = ExportOptions.LastBreak Else lastBreak = ExportOptions.LastBreak - 1
			count = 0
			breakIndex = startBreak + 1
			For position = 1 To SourceText.LineCount
				' The scan finds the first position whose offset reaches the starting break.
				If ToolbarDefaults.Offsets(position) >= RichTextDefaults.BreakPositions(startBreak) Then
					Exit For
				End If
			Next
			Do
				count = count + 1
				firstPosition = position
				Do While ToolbarDefaults.Offsets(position) < RichTextDefaults.BreakPositions(breakIndex)
					position = position + 1
				Loop

				' Each group holds the positions before the current break and is numbered by how
				' far breakIndex has moved from startBreak. The first group therefore gets
				' firstNumber.
				LineNumbers.Values(count) = firstNumber - 1 + (breakIndex - startBreak)
				LineStarts.Values(count) = firstPosition
				LineEnds.Values(count) = position - 1

				' The position that reaches lastBreak closes the final group. Otherwise breakIndex
				' jumps past every break at or below that offset, so empty ranges make the numbers
				' skip.
				If ToolbarDefaults.Offsets(position) >= RichTextDefaults.BreakPositions(lastBreak) Then
					LineEnds.Values(count) = position
					Exit Do
				Else
					Do
						breakIndex = breakIndex + 1
					Loop Until RichTextDefaults.BreakPositions(breakIndex) > ToolbarDefaults.Offsets(position)
				End If

			Loop
			BufferSizes.ReadBufferSize = count
		End If

		' The original number is saved first. Each number then grows by the highest archive index
		' whose position lies below it: with positions {3,8}, 10 becomes 12, 5 becomes 6, and 2
		' stays 2.
		If ArchiveSettings.ArchivedItemCount > 0 Then
			For breakIndex = 1 To BufferSizes.ReadBufferSize
				number = LineNumbers.Values(breakIndex)
				DepthCounter.OriginalNumbers(breakIndex) = number
				For archiveIndex = ArchiveSettings.ArchivedItemCount To 1 Step -1
					If ArchivedItems.Positions(archiveIndex) < number Then
						LineNumbers.Values(breakIndex) = LineNumbers.Values(breakIndex) + archiveIndex
						Exit For
					End If
				Next
			Next
		End If

	End Sub

	Sub DisposeResources()

		If PreviewCache.Bitmap Is Nothing = False Then
			PreviewCache.Bitmap.Dispose()
			' The cache is set to Nothing after disposal, so a repeated call skips it.
			PreviewCache.Bitmap = Nothing
		End If
		If BitmapCache.CachedImage Is Nothing = False Then
			BitmapCache.CachedImage.Dispose()
			BitmapCache.CachedImage = Nothing
		End If
	End Sub

End Module
