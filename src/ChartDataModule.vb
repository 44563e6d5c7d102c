' Reads and writes the binary chart data and handles several view and playback actions on state
' held in other modules. ReadValues and ReadLabelStyles take data from a caller's BinaryReader,
' and WriteText writes length-prefixed strings to a BinaryWriter. LoadResources opens a resource
' stream, reads its sections, and on any error runs a cleanup path that reports failure. The other
' routines restore stored clip regions, redraw a cell, choose a line pen from style or font
' settings, get the player position, and show the preferences dialog.
Option Strict Off
Option Explicit On

Module ChartDataModule
    ''' <summary>
    ''' Fills values(1) to values(valueCount) from one block of valueCount * valueSize bytes. Index
    ''' 0 is never written, so the caller's array needs an upper bound of at least valueCount.
    ''' </summary>
    Friend Sub ReadValues(ByVal reader As System.IO.BinaryReader, ByVal valueSize As Integer, ByVal valueCount As Integer, ByRef values() As Integer)

        Dim calls As Integer
        Dim buffer As Byte()
        Dim stepSize As Single
        Dim byteCount As Integer
        Dim n As Integer
        Dim i As Integer

        calls = CallTally.Calls
        stepSize = StepTracker.StepValue
        CallTally.Calls = calls + 1
        StepTracker.StepValue = stepSize + 1.0!
        DisplaySettings.RefreshCount = calls + CInt(stepSize)
        ' For example, valueSize 2 and valueCount 3 read 6 bytes, which are decoded at offsets 0,
        ' 2 and 4.
        byteCount = valueCount * valueSize
        buffer = reader.ReadBytes(byteCount)
        ' ReadBytes returns a shorter array at the end of the stream instead of throwing, so a
        ' short block is turned into error 3003 here.
        If buffer.Length <> byteCount Then
            Err.Raise(3003)
        End If
        ' A size of 1 gives unsigned values 0 to 255, and size 2 gives sign-extended Int16 values.
        ' Any other size consumes the bytes but leaves values unchanged.
        Select Case valueSize
            Case 1
                n = 0
                For i = 1 To valueCount
                    values(i) = buffer(n)
                    n = n + 1
                Next i
            Case 2
                n = 0
                For i = 1 To valueCount
                    values(i) = System.BitConverter.ToInt16(buffer, n)
                    n = n + 2
                Next i
            Case 4
                n = 0
                For i = 1 To valueCount
                    values(i) = System.BitConverter.ToInt32(buffer, n)
                    n = n + 4
                Next i

        End Select


    End Sub
    Friend Sub AdvanceTimer()
        Dim refreshes As Integer
        refreshes = DisplaySettings.RefreshCount
        DisplaySettings.RefreshCount = refreshes + 1
        TimerState.Deadline = TimerState.StartTime + StepTracker.StepValue
    End Sub
    Friend Sub LoadResources(ByRef succeeded As Boolean)

        Dim stream As System.IO.MemoryStream = Nothing
        Dim reader As System.IO.BinaryReader = Nothing
        Dim seq As Integer = SessionState.Sequence
        Dim noise As Single = SignalState.NoiseLevel

        ' After any error, the routine logs it, resets the document and closes the stream and
        ' reader, then reports failure through succeeded.
        On Error GoTo MANAGE_ERROR

        ResourceLoader.OpenResourceStream(stream, reader)
        TextLayout.ReadResourceSections(stream, reader)

        succeeded = True
        Exit Sub

FAILED:
        succeeded = False
        Exit Sub

CLEAN_UP:
        ' Errors inside the cleanup are ignored so every step runs before FAILED is reached.
        On Error Resume Next

        DocumentState.Reset()
        PageCacheTools.ClearCache()
        ViewerUtilities.CloseStreamAndReader(stream, reader)
        GoTo FAILED

MANAGE_ERROR:
        ErrorLog.Record()
        ' Resume clears the active error, so the cleanup runs outside error handling.
        Resume CLEAN_UP

    End Sub
    Friend Sub CheckClipRegion(ByRef visible As Boolean)

        Dim copies As Integer
        Dim rev As Single

        copies = PrintLayout.CopyCount
        rev = RecordHeader.Revision
        PrintLayout.CopyCount = copies + 1
        RecordHeader.Revision = rev + 1.0!

        ' visible is only ever set to False here, so when the region is not empty the caller's
        ' value is kept.
        If MediaPlayerNative.ClipRegion.IsEmpty(Canvas.Surface) Then
            visible = False
        End If

    End Sub
    Friend Sub RestoreRegions()

        Dim level As Integer
        Dim ratio As Single
        Dim i As Integer

        level = DepthCounter.Depth
        ratio = SecureStreamState.ProgressRatio
        DepthCounter.Depth = level + 1
        SecureStreamState.ProgressRatio = ratio + 1.0!
        Counter.CurrentTotal = level + CInt(ratio)

        ' The series group passes its loop position as the index. The label, marker and axis
        ' groups pass their stored indexes. Each group is 1-based and is skipped when its count is
        ' 0.
        For i = 1 To ClipRegionHelpers.SeriesCount
            ' Each stored region is passed as a Clone, not as the stored object.
            RegionPainter.RestoreRegion(ClipRegionHelpers.SeriesIds(i), ClipRegionHelpers.SeriesKinds(i), i, ClipRegionHelpers.SeriesRegions(i).Clone)
        Next i

        For i = 1 To ClipRegionHelpers.LabelCount
            RegionPainter.RestoreRegion(ClipRegionHelpers.LabelIds(i), ClipRegionHelpers.LabelKinds(i), ClipRegionHelpers.LabelIndexes(i), ClipRegionHelpers.LabelRegions(i).Clone)
        Next i

        For i = 1 To ClipRegionHelpers.MarkerCount
            RegionPainter.RestoreRegion(ClipRegionHelpers.MarkerIds(i), ClipRegionHelpers.MarkerKinds(i), ClipRegionHelpers.MarkerIndexes(i), ClipRegionHelpers.MarkerRegions(i).Clone)
        Next i

        For i = 1 To ClipRegionHelpers.AxisCount
            RegionPainter.RestoreRegion(ClipRegionHelpers.AxisIds(i), ClipRegionHelpers.AxisKinds(i), ClipRegionHelpers.AxisIndexes(i), ClipRegionHelpers.AxisRegions(i).Clone)
        Next i

        ' A TitleId of 0 means no title region is stored.
        If ClipRegionHelpers.TitleId <> 0 Then
            RegionPainter.RestoreRegion(ClipRegionHelpers.TitleId, ClipRegionHelpers.TitleKind, ClipRegionHelpers.TitleIndex, ClipRegionHelpers.TitleRegion.Clone)
        End If

        ' All offsets are set back to zero only after every region has been handed back.
        For i = 1 To ClipRegionHelpers.OffsetCount
            ClipRegionHelpers.Offsets(i) = 0.0!
        Next i

    End Sub
    Friend Sub ReadLabelStyles(ByVal reader As System.IO.BinaryReader, ByVal labelIndex As Integer)

        Dim style As TextRenderModule.LabelStyle
        Dim loads As Integer
        Dim lastIndex As Integer
        Dim pad As Single
        Dim firstIndex As Integer
        Dim i As Integer

        loads = FontSettings.LoadCount
        pad = ItemSizing.Padding
        FontSettings.LoadCount = loads + 1
        ItemSizing.Padding = pad + 1.0!
        WindowSettings.CaptionIndex = loads + CInt(pad)

        ' A labelIndex of -1 means a full table follows, preceded by an Int16 count. Any other
        ' value reads one record into that slot with no count prefix.
        If labelIndex = -1 Then
            LayoutDefaults.LabelCount = reader.ReadInt16()
            ' Counts outside 0 to 100 raise error 4008 before the store is resized. A count of 0
            ' passes the check and the loop below then reads nothing.
            If LayoutDefaults.LabelCount < 0 OrElse LayoutDefaults.LabelCount > 100 Then
                Err.Raise(4008)
            End If
            LabelStore.ResizeLabels(LayoutDefaults.LabelCount)
        End If

        If labelIndex = -1 Then
            firstIndex = 1
            lastIndex = LayoutDefaults.LabelCount
        End If
        If labelIndex <> -1 Then
            firstIndex = labelIndex
            lastIndex = labelIndex
        End If

        For i = firstIndex To lastIndex
            ' The record layout is fixed: four Int16 geometry values, title and subtitle, two flag
            ' bytes, border width, border and fill colors, a style byte, format, decimals,
            ' alignment, suffix, and Int16 min and max. The reads must stay in this order to match
            ' the stored data.
            style.X = reader.ReadInt16()
            style.Y = reader.ReadInt16()
            style.Width = reader.ReadInt16()
            style.Height = reader.ReadInt16()
            StringIO.ReadString(reader, style.Title)
            StringIO.ReadString(reader, style.SubTitle)
            ' Any nonzero byte counts as True.
            style.ShowTitle = reader.ReadByte() <> 0
            style.ShowSubTitle = reader.ReadByte() <> 0
            style.BorderWidth = reader.ReadInt16()
            ColorIO.ReadColor(reader, style.BorderColor)
            ColorIO.ReadColor(reader, style.FillColor)
            style.Style = reader.ReadByte()
            StringIO.ReadString(reader, style.Format)
            style.Decimals = reader.ReadInt16()
            style.TextAlign = reader.ReadInt16()
            StringIO.ReadString(reader, style.Suffix)
            style.MinValue = reader.ReadInt16()
            style.MaxValue = reader.ReadInt16()
            MeasurementSet.Labels(i) = style
        Next i

    End Sub
    Friend Sub RedrawCell(ByVal cellIndex As Integer, ByVal fontIndex As Integer)

        Dim flipV As Boolean
        Dim boxLeft As Single
        Dim flipH As Boolean
        Dim turns As Integer
        Dim pagesDone As Integer = DocumentExportOptions.ExportedPages
        Dim styles As ChartStyles.SeriesStyleArrays
        ' A StyleId of 0 marks the default style. Its copied arrays are installed as current
        ' directly. Other styles are first adjusted with the font's size and weight.
        Dim isDefault As Boolean = FontCatalog.Fonts(fontIndex).StyleId = 0
        Dim x1, x2, boxBottom As Single
        Dim mirror, rotate As Boolean
        Dim y1, boxTop, y2 As Single

        CellBounds.GetCellBounds(cellIndex, fontIndex, x1, y1, x2, y2)
        TransformSettings.GetTransform(cellIndex, fontIndex, flipH, flipV, mirror, turns, rotate)
        StyleHelpers.CopyStyles(styles, GlyphAdvance.Styles(FontCatalog.Fonts(fontIndex).StyleId))
        If isDefault Then
            WindowUtilities.SetCurrentStyles(styles)
        End If
        If Not isDefault Then
            StyleHelpers.ApplyStyle(styles, FontCatalog.Fonts(fontIndex).Size, FontCatalog.Fonts(fontIndex).Weight)
        End If
        ClipArea.SetBounds(x1, y1, x2, y2)

        Dim boxRight As Single
        ' Only when rotation is requested is the box normalized and the outline points transformed
        ' with the flip, mirror and turn settings.
        If rotate Then
            BoundsMath.NormalizeBox(x1, y1, x2, y2, boxLeft, boxTop, boxRight, boxBottom)
            ScoreUpdater.RotatePoints(boxLeft, boxTop, boxRight, boxBottom, flipH, flipV, mirror, turns, ClipRegionHelpers.Outline.XPoints, ClipRegionHelpers.Outline.YPoints)
        End If

        CellBounds.ResetBounds()
        PageRenderer.DrawCell(0, -1, 1)
        AudioPlayback.RefreshStatus()
        ScoreUpdater.ResetScale(fontIndex)
        ViewRefresher.RefreshView(True, False, fontIndex)

    End Sub
    Friend Sub SelectLinePen(ByVal styleIndex As Integer, ByVal fontIndex As Integer, ByVal leftSide As Boolean, ByVal rightSide As Boolean, ByVal dashStyle As Integer, ByRef linePen As System.Drawing.Pen)

        Dim caption As Integer
        Dim flags As Integer
        Dim lineWidth As Single
        Dim lineColor As Integer

        caption = WindowSettings.CaptionIndex
        WindowSettings.CaptionIndex = caption + 1
        flags = ClipRegionHelpers.StyleFlags(styleIndex)

        ' Bit value 2 of the style flags selects the style's own size and color. For example,
        ' flags 3 give 3 And 2 = 2, so the style branch is used. Otherwise the font's values are
        ' used.
        If (flags And 2) <> 0 Then

            If leftSide Then
                WindowUtilities.ScaleAndClamp(fontIndex, ClipRegionHelpers.StyleSizes(styleIndex), lineWidth, 8.0!)
                lineColor = ClipRegionHelpers.StyleColors(styleIndex)
            End If
            ' When both sides are True, the right-side width and color overwrite the left-side
            ' ones. When neither is True, width and color stay 0.
            If rightSide Then
                ChartHelpers.ComputeSectionSize(fontIndex, ClipRegionHelpers.StyleSizes(styleIndex), lineWidth, 8.0!)
                lineColor = ClipRegionHelpers.StyleColors(styleIndex)
            End If

        Else

            If leftSide Then
                WindowUtilities.ScaleAndClamp(fontIndex, FontCatalog.Fonts(fontIndex).Height, lineWidth, 8.0!)
                lineColor = FontCatalog.Fonts(fontIndex).Color.ToArgb()
            End If
            If rightSide Then
                ' Unlike the left side, the right side takes its height and color from ListCache
                ' rather than FontCatalog.
                ChartHelpers.ComputeSectionSize(fontIndex, ListCache.Items(fontIndex).Height, lineWidth, 8.0!)
                lineColor = ListCache.Items(fontIndex).Color
            End If

        End If

        TextLayout.ApplyDashPattern(dashStyle, lineWidth, lineColor, linePen)

    End Sub
    Friend Sub WriteText(ByVal writer As System.IO.BinaryWriter, ByVal text As String)

        'ENCODING DES STRINGS
        '====================

        Dim elapsed As Integer
        Dim buffer As Byte()
        Dim rev As Single
        Dim byteCount As Integer

        elapsed = DeviceSettings.LastElapsed
        rev = RecordHeader.Revision
        DeviceSettings.LastElapsed = elapsed + 1
        RecordHeader.Revision = rev + 1.0!
        WindowSettings.CaptionIndex = elapsed + CInt(rev)

        ' Nothing and an empty string both write a 0 prefix with no payload, so a reader cannot
        ' tell them apart.
        If text Is Nothing Then
            byteCount = 0
        Else

            ' UnicodeEncoding.GetBytes produces UTF-16 little-endian bytes with no byte-order
            ' mark.
            buffer = (New System.Text.UnicodeEncoding()).GetBytes(text)
            byteCount = buffer.Length

        End If

        ' The prefix is the byte count as a 4-byte Int32, not the character count. For example,
        ' "Ab" writes 4 and then 4 bytes.
        writer.Write(byteCount)
        If byteCount > 0 Then writer.Write(buffer)

    End Sub
    Friend Sub GetPlaybackPosition(ByRef position As Integer)

        Dim tickCount As Integer
        Dim ratio As Single
        Dim wholeSeconds As Integer

        tickCount = Counters.Ticks
        ratio = SecureStreamState.ProgressRatio
        Counters.Ticks = tickCount + 1
        ' currentPosition is in seconds. CInt rounds to the nearest whole number, with halves
        ' going to the even number, so 2.5 becomes 2 and 3.5 becomes 4.
        wholeSeconds = CInt(TimingState.PlayerForm.MediaPlayer.Ctlcontrols.currentPosition)
        position = MediaPlaybackHelpers.ScaleByThousandth(wholeSeconds, PlaybackState.StartOffset)

    End Sub
    Friend Sub ShowPreferences(ByVal page As Integer)
        'SHOW PREF FORM
        '==============

        Dim opens As Integer = WindowState2.OpenCount
        Dim scale As Single = ScaleTracker.Factor

        ' A new form is created on every call, and its starting page is set before it is shown.
        Dialogs.Preferences = New PreferencesForm
        With Dialogs.Preferences
            .InitialPage = page
        End With
        ' ShowDialog blocks until the form closes. The form is then disposed and the shared
        ' reference cleared, so Dialogs.Preferences holds a form only while the dialog is open.
        Dialogs.Preferences.ShowDialog()
        Dialogs.Preferences.Dispose()
        Dialogs.Preferences = Nothing
    End Sub

End Module
