' Holds shared helper routines that act on module-level state kept elsewhere. They resize cap
' arrays, paint and split GDI+ regions, reorder coded entries by kind, build a default six-point
' envelope, copy a file to a uniquely named temp WAV and clear named image slots. Each routine
' reads and writes the shared ClipRegionHelpers arrays directly, so callers must fill those arrays
' before calling.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.IO

Friend Module Writer

	Friend Sub ResizeLineCaps(ByRef caps() As LineCap, ByVal upperBound As Integer)
		' Preserve keeps existing elements; upperBound is the inclusive last index, so the array
		' ends up with upperBound + 1 slots and shrinking drops the tail.
		ReDim Preserve caps(upperBound)
	End Sub

	Friend Sub ApplyOption(ByVal value As Integer)
		If DrawTileImage.UseConfiguration Then
			ConfigurationHelper.GoToPage(value, False)
		End If
		If Not DrawTileImage.UseConfiguration Then
			ConfigurationHelper.GoToPage(value, False)
		End If
	End Sub

	Friend Sub FillRegionWithColor(ByVal fillColor As Color, ByVal area As Region)
		' The brush is disposed right after the fill because GDI+ brushes hold unmanaged handles.
		Dim brush As New SolidBrush(fillColor)
		ClipRegionHelpers.Graphics2.FillRegion(brush, area)
		brush.Dispose()
		brush = Nothing
	End Sub

	Friend Sub DisposeTimer()
		' The timer is disabled before it is disposed, and the shared reference is cleared
		' afterwards.
		TimerState.RefreshTimer.Enabled = False
		TimerState.RefreshTimer.Dispose()
		TimerState.RefreshTimer = Nothing
	End Sub

	''' <summary>
	''' Stably regroups the 1-based entries by kind: 1–3 first, then 4 only when mode is 1, then
	''' 5–7; other kinds are dropped and the freed tail is zero-filled. For kinds 5,1,4,2, mode 1
	''' gives 1,2,4,5 and mode 0 gives 1,2,5,0 with a value of 0.
	''' </summary>
	Friend Sub CompactCodes(ByVal mode As Integer)
		Dim types() As Integer
		If ClipRegionHelpers.EntryCount > 0 Then
			ReDim types(ClipRegionHelpers.EntryCount)
			Dim values(ClipRegionHelpers.EntryCount) As Integer
			Dim kind As Integer
			Dim count As Integer = 0
			Dim value As Integer
			Dim i As Integer
			For i = 1 To ClipRegionHelpers.EntryCount
				kind = ClipRegionHelpers.EntryTypes(i)
				value = ClipRegionHelpers.EntryValues(i)
				If kind = 1 OrElse kind = 2 OrElse kind = 3 Then
					count += 1
					types(count) = kind
					values(count) = value
				End If
			Next i
			' Later passes run only while some entries are still unplaced.
			If count <> ClipRegionHelpers.EntryCount Then
				If mode = 1 Then
					For i = 1 To ClipRegionHelpers.EntryCount
						kind = ClipRegionHelpers.EntryTypes(i)
						value = ClipRegionHelpers.EntryValues(i)
						If kind = 4 Then
							count += 1
							types(count) = kind
							values(count) = value
						End If
					Next i
				End If
				If count <> ClipRegionHelpers.EntryCount Then
					For i = 1 To ClipRegionHelpers.EntryCount
						kind = ClipRegionHelpers.EntryTypes(i)
						value = ClipRegionHelpers.EntryValues(i)
						If kind = 5 OrElse kind = 6 OrElse kind = 7 Then
							count += 1
							types(count) = kind
							values(count) = value
						End If
					Next i
				End If
			End If
			For i = 1 To ClipRegionHelpers.EntryCount
				ClipRegionHelpers.EntryTypes(i) = types(i)
				ClipRegionHelpers.EntryValues(i) = values(i)
			Next i
		End If
	End Sub

	Friend Function CopyToTempWav(ByVal sourcePath As String) As String
		Dim baseName As String
		Do
			' GetTempFileName creates a real file, so it is deleted and only its name, cut to 8
			' characters, is reused; the loop repeats until the prefixed .wav path is free.
			Dim tempFile As String = Path.GetTempFileName()
			baseName = Path.GetFileNameWithoutExtension(tempFile)
			File.Delete(tempFile)
			If baseName.Length > 8 Then
				baseName = baseName.Substring(0, 8)
			End If
			CopyToTempWav = Path.GetTempPath() & TimingState.TempPrefix & baseName & ".wav"
		Loop While File.Exists(CopyToTempWav)
		' A failed copy returns an empty path.
		On Error Resume Next
		' True lets the copy overwrite the file.
		File.Copy(sourcePath, CopyToTempWav, True)
		If Err.Number <> 0 Then CopyToTempWav = ""
		On Error GoTo 0
	End Function

	Friend Sub InitializeEnvelope()
		' Sets up a single outline of six points in the unit square,
		' (0,0),(1,0),(0.75,0.5),(1,1),(0,1),(0.25,0.5), with the same style and flag on every
		' point.
		EnvelopeHelpers.Allocate(ClipRegionHelpers.Envelope, 1, 6)
		ClipRegionHelpers.Envelope.Kinds(1) = 2
		ClipRegionHelpers.Envelope.StartIndex(1) = 1
		ClipRegionHelpers.Envelope.EndIndex(1) = 6
		ClipRegionHelpers.Envelope.PointX(1) = 0
		ClipRegionHelpers.Envelope.PointY(1) = 0
		ClipRegionHelpers.Envelope.PointX(2) = 1
		ClipRegionHelpers.Envelope.PointY(2) = 0
		ClipRegionHelpers.Envelope.PointX(3) = 0.75
		ClipRegionHelpers.Envelope.PointY(3) = 0.5
		ClipRegionHelpers.Envelope.PointX(4) = 1
		ClipRegionHelpers.Envelope.PointY(4) = 1
		ClipRegionHelpers.Envelope.PointX(5) = 0
		ClipRegionHelpers.Envelope.PointY(5) = 1
		ClipRegionHelpers.Envelope.PointX(6) = 0.25
		ClipRegionHelpers.Envelope.PointY(6) = 0.5
		Dim i As Integer
		For i = 1 To 6
			ClipRegionHelpers.Envelope.PointStyles(i) = 3
			ClipRegionHelpers.Envelope.PointFlags(i) = 0
		Next i
	End Sub

	Friend Sub ResetState(ByVal value As Integer)
		Profiler.Record(2, ImageFormatSettings.BytesWritten, value)
		If ClipRegionHelpers.HasClipboard Then
			ClipboardHelpers.Restore(ClipboardState.Saved)
		End If
		ArchiveSettings.IsArchiveEnabled = False
	End Sub

	''' <summary>
	''' Walks from the highest index down, so a higher-indexed shape keeps any overlap. Each region
	''' is its fill joined with its outline, minus everything already claimed. Slots on other layers
	''' are left untouched.
	''' </summary>
	Friend Sub SubtractRegions(ByVal shapeLayer As Integer, ByVal labelLayer As Integer, ByVal shapeRegions() As Region, ByRef labelRegions() As Region)
		Dim found As Boolean
		Dim shapeId, index As Integer
		Dim covered As New Region()
		covered.MakeEmpty()
		Dim shapeSub As Integer
		Dim i As Integer
		Dim current As Region = Nothing
		For i = ClipRegionHelpers.ShapeCount To 1 Step -1
			If ClipRegionHelpers.ShapeLayers(i) = shapeLayer Then
				current = ClipRegionHelpers.ShapeFills(i).Clone()
				RegionHelpers.UnionInto(current, ClipRegionHelpers.ShapeOutlines(i))
				current.Exclude(covered)
				shapeRegions(i) = current
				' Index 1 is the last one visited, so nothing needs to be added to the claimed
				' area after it.
				If i > 1 Then
					RegionHelpers.UnionInto(covered, current)
				End If
				current = Nothing
			End If
		Next i
		covered.Dispose()
		covered = Nothing
		covered = New Region()
		covered.MakeEmpty()
		For i = ClipRegionHelpers.LabelCount To 1 Step -1
			If ClipRegionHelpers.LabelLayers(i) = labelLayer Then
				shapeId = ClipRegionHelpers.LabelShapeIds(i)
				shapeSub = ClipRegionHelpers.LabelShapeSubs(i)
				found = False
				' A label that matches a shape by id and sub uses that shape's area. Otherwise it
				' uses its own fill and outline.
				For index = 1 To ClipRegionHelpers.ShapeCount
					If ClipRegionHelpers.ShapeIds(index) = shapeId AndAlso ClipRegionHelpers.ShapeSubs(index) = shapeSub Then
						found = True
						Exit For
					End If
				Next index
				If found Then
					current = ClipRegionHelpers.ShapeFills(index).Clone()
					RegionHelpers.UnionInto(current, ClipRegionHelpers.ShapeOutlines(index))
				End If
				If Not found Then
					current = ClipRegionHelpers.LabelFills(i).Clone()
					RegionHelpers.UnionInto(current, ClipRegionHelpers.LabelOutlines(i))
				End If
				current.Exclude(covered)
				labelRegions(i) = current
				If i > 1 Then
					RegionHelpers.UnionInto(covered, current)
				End If
				current = Nothing
			End If
		Next i
		covered.Dispose()
		covered = Nothing
	End Sub

	''' <summary>
	''' Clears only the first slot whose name matches and disposes its image. If no slot matches,
	''' index keeps its incoming value.
	''' </summary>
	Friend Sub RemoveEntry(ByVal name As String, ByRef index As Integer)
		Dim i As Integer
		For i = 1 To ClipRegionHelpers.MaxImages
			If ClipRegionHelpers.EntryNames(i) = name Then
				ClipRegionHelpers.EntryNames(i) = ""
				ClipRegionHelpers.EntryIds(i) = 0
				ClipRegionHelpers.EntryPaths(i) = ""
				If ClipRegionHelpers.EntryImages(i) IsNot Nothing Then
					ClipRegionHelpers.EntryImages(i).Dispose()
					ClipRegionHelpers.EntryImages(i) = Nothing
				End If
				index = i
				Exit For
			End If
		Next i
	End Sub

End Module
