Imports System.Drawing.Drawing2D
Imports System.IO

Module ImageHelper

    ' -------------------------------------
    ' subroutines for calling specific API calls
    ' -------------------------------------

    Friend Sub CallEscape(ByVal escapeCode As Integer, ByVal inputSize As Integer, ByVal inputData As Integer, ByVal outputData As Integer)
        GraphicsApi.Escape(90, escapeCode, inputSize, inputData, outputData)
    End Sub

    Friend Sub CreateDrawingCanvas()
        Dim canvasWidth As Integer = 0, canvasHeight As Integer = 0

        '-----------------------------------------------
        ' MAKE NEW IMAGE THE SIZE OF THE DRAWING AREA
        ' - TO SUPPORT "PIXEL-BY-PIXEL" DRAWING
        '-----------------------------------------------
        ' set the width and height of this window based on the display window in the form
        canvasWidth = ScreenHelper.Display.DisplayPanel.ClientRectangle.Width
        ' The Bitmap constructor throws when either size is zero, for example with a minimized
        ' panel.
        canvasHeight = ScreenHelper.Display.DisplayPanel.ClientRectangle.Height
        ' create a new image
        PreviewSettings2.PreviewBitmap = New System.Drawing.Bitmap(canvasWidth, canvasHeight, ScreenHelper.Display.CanvasPixelFormat)
        ' create a new graphics window (canvas) over the new image so it can be written to
        CanvasState.CanvasGraphics = Graphics.FromImage(PreviewSettings2.PreviewBitmap)
        ' set the "printing quality" for the new image
        With CanvasState.CanvasGraphics
            .CompositingMode = CompositingMode.SourceOver
            .CompositingQuality = CompositingQuality.HighSpeed
            ' Nearest-neighbor with no smoothing or pixel offset copies pixels exactly, which the
            ' pixel-by-pixel drawing relies on.
            .InterpolationMode = InterpolationMode.NearestNeighbor
            .PageUnit = GraphicsUnit.Display
            .PixelOffsetMode = PixelOffsetMode.None
            .SmoothingMode = SmoothingMode.None
            ' Clear to the panel color so unpainted areas match the panel.
            .Clear(ScreenHelper.Display.DisplayPanel.BackColor)
        End With
        CanvasManager.AttachCanvas(PreviewSettings2.PreviewBitmap, CanvasState.CanvasGraphics, 1)
    End Sub

    Friend Sub UpdateFrameTotal()
        ' combine the frame counts
        FrameTotals.CombinedCount = PathSeparators.BaseCount + ScaleTracker.OffsetCount
    End Sub

    Friend Sub RunMainCycle()
        Dim blinkNow As Boolean = False
        Gui.ApplyPendingUpdates(False, True, True)
        '--------------------------
        ' MOUSE CURSOR POSITION
        '--------------------------
        ' update the range_cursor position
        If DrawTileImage.PlayerOneActive = True Then CursorTracker.RangeCursor.UpdatePosition(ScreenHelper.Display, blinkNow)
        ' player B
        If DrawTileImage.PlayerOneActive = False Then CursorTracker.RangeCursor.UpdatePosition(TimingState.SecondDisplay, blinkNow)

        '=====================================
        ' BLINK THE INDICATORS
        '====================================
        If blinkNow = True Then
            ' Only the active player's display blinks; the other display is left as it is during
            ' this cycle.
            If DrawTileImage.PlayerOneActive = True Then ScreenHelper.Display.Blink(1, 1)
            If DrawTileImage.PlayerOneActive = False Then TimingState.SecondDisplay.Blink(1, 1)
        End If

    End Sub

    Friend Sub DrawImageFitted(ByVal targetRect As Rectangle, ByVal sourceImage As Image)
        Dim drawX As Integer = 0, drawY As Integer = 0
        ' The "/" operator here is floating-point division, so the ratios keep their fractions.
        Dim imageWidth As Integer = sourceImage.Width, imageHeight As Integer = sourceImage.Height, ratioX As Single = targetRect.Width / imageWidth, ratioY As Single = targetRect.Height / imageHeight, scale As Single = 0
        ' we want to fit "the whole thing" into the rectangle
        ' so we want the whole image to fit in both directions
        '  so it will be squished into the smallest of the two ratios
        If ratioX <= ratioY Then
            ' Use the smaller ratio so both sides fit; e.g. a 200x100 image in a 100x100 rectangle
            ' gives ratios 0.5 and 1, so scale is 0.5.
            scale = ratioX
        Else
            ' ratioY < ratioX
            scale = ratioY
        End If
        ' size up the image
        imageWidth = imageWidth * scale
        ' Assigning back to Integer rounds the scaled size; the 200x100 example becomes 100x50.
        imageHeight = imageHeight * scale
        ' new location to draw
        drawX = targetRect.X + CInt((targetRect.Width - imageWidth) / 2)
        ' Center the leftover space; in the example drawX stays at X and drawY moves down (100 -
        ' 50) / 2 = 25. CInt rounds halves to even, so a gap of 5 gives an offset of 2.
        drawY = targetRect.Y + CInt((targetRect.Height - imageHeight) / 2)
        ' // DRAW THIS IMAGE
        ClipRegionHelpers.Graphics2.DrawImage(sourceImage, drawX, drawY, imageWidth, imageHeight)
    End Sub

    Friend Sub DrawRangeRecords(ByVal startTime As Long, ByVal endTime As Long, ByRef moreToDraw As Boolean)
        Dim availableTime As Integer = 0, recordCount As Integer = 0
        Dim drawArea As System.Drawing.Rectangle
        Dim clippedRegion As System.Drawing.Region = Nothing, partRegion As System.Drawing.Region = Nothing, fullRegion As System.Drawing.Region = Nothing

        ' reset the audio flags
        AudioPlayback.ResetFlags()
        ' reset the range control
        RangeState.RangeEnabled = True

        ' the available time in the frame(s)
        availableTime = CInt(endTime - startTime) - TextureDefaults.TextureWidth - LayoutDefaults.ReservedTime

        ' Nothing is drawn when the fixed costs use up the whole frame, but moreToDraw is still
        ' set below, so the caller always gets an answer.
        If availableTime > 0 Then
            RenderUtilities.CalculateSpacing(availableTime, FrameLimits.CyclesPerFrame, 1.0F, recordCount)

            ' how many records to draw
            If recordCount > 0 Then
                ' do not draw past the last record of this range
                If RangeProgress.NextRecord + recordCount - 1 > RangeLimits.LastRecord Then
                    ' Clamp the batch to the end of the range; e.g. NextRecord 95, recordCount 10,
                    ' LastRecord 100 gives 6 records (95 to 100).
                    recordCount = RangeLimits.LastRecord - RangeProgress.NextRecord + 1
                End If

                ' draw the whole area
                If RenderOptions.DrawFullArea = True Then
                    ' Records map to rows: the top edge is the next record index and the height is
                    ' the number of records in this batch.
                    drawArea = New System.Drawing.Rectangle(AreaOrigin.StartX, RangeProgress.NextRecord, LayoutDefaults.AreaWidth, recordCount)
                    AreaTracker.MarkArea(drawArea)

                    ' draw the frames[]
                    For regionIndex As Integer = 1 To ClipRegionHelpers.RegionCount
                        ' create the intersection between the draw area and this region
                        partRegion = New System.Drawing.Region(drawArea)
                        ' Each part starts from a fresh copy of the draw area, so one region's
                        ' intersection never narrows the next.
                        partRegion.Intersect(ClipRegionHelpers.Regions(regionIndex))
                        If partRegion.IsEmpty(CanvasState.Canvas) = False Then
                            RegionRenderer.RenderRegion(regionIndex, partRegion)
                        End If
                        ' Regions hold GDI+ handles, so each one is disposed inside the loop
                        ' instead of piling up once per region per frame.
                        partRegion.Dispose()
                        partRegion = Nothing
                    Next
                    ' restore the full region area (for future exclusions)
                    fullRegion = New System.Drawing.Region(drawArea)
                    ExclusionTracker.Exclude(fullRegion)
                    fullRegion.Dispose()
                    fullRegion = Nothing
                End If

                ' draw the area inside the clip region
                If ClipOptions.UseClipRegion = True Then
                    drawArea = New System.Drawing.Rectangle(AreaOrigin.StartX, RangeProgress.NextRecord, LayoutDefaults.AreaWidth, recordCount)
                    clippedRegion = New System.Drawing.Region(drawArea)
                    clippedRegion.Intersect(MediaPlayerNative.ClipRegion)
                    StateManager.ApplyClip(clippedRegion)

                    For regionIndex As Integer = 1 To ClipRegionHelpers.RegionCount
                        ' Clone so clippedRegion keeps the full clipped area for every region in
                        ' the loop.
                        partRegion = clippedRegion.Clone()
                        partRegion.Intersect(ClipRegionHelpers.Regions(regionIndex))
                        If partRegion.IsEmpty(CanvasState.Canvas) = False Then
                            RegionRenderer.RenderRegion(regionIndex, partRegion)
                        End If
                        partRegion.Dispose()
                        partRegion = Nothing
                    Next
                    ' restore the full region area (for future exclusions)
                    fullRegion = New System.Drawing.Region(drawArea)
                    ExclusionTracker.Exclude(fullRegion)
                    fullRegion.Dispose()
                    fullRegion = Nothing
                    ' The clipped region is disposed only after the loop, because every clone
                    ' above is taken from it.
                    clippedRegion.Dispose()
                    clippedRegion = Nothing
                End If

                ' TRACK THE NUMBER OF RECORDS DRAWN AT THIS FRAME
                ToolbarDefaults.DrawnCount = recordCount
                ' NextRecord is advanced only after both branches have drawn, since both build
                ' their rectangles from its current value.
                FrameStats.Accumulate()
                ' ADD UP HOW MANY RECORDS WE'VE DRAWN SO FAR
                RangeProgress.NextRecord += recordCount
            End If
        End If

        ' are there records left to draw in this range?
        moreToDraw = RangeProgress.NextRecord <= RangeLimits.LastRecord

    End Sub

    Friend Sub ReadHeader(ByVal reader As BinaryReader)

        '  READ HOW MANY TOTAL VIDEO FILES
        Dim fileCount As Integer = reader.ReadInt32
        ' every video entry takes at least one byte of the remaining data
        If fileCount < 0 Then
            Throw New InvalidDataException("Invalid video file count in project header.")
        End If
        ' The count is checked before any array is sized from it, and the length check runs only
        ' on seekable streams.
        If reader.BaseStream.CanSeek AndAlso fileCount > reader.BaseStream.Length - reader.BaseStream.Position Then
            Throw New InvalidDataException("Invalid video file count in project header.")
        End If
        VideoCatalog.FileCount = fileCount

        ' ADJUST THE NAME LENGTHS[] ARRAY
        NameTable.NameLengths = New Integer(VideoCatalog.FileCount) {}

        ' ADJUST THE NAME OF THE VIDEO FILES[] ARRAY
        LayoutDefaults.VideoFileNames = New System.String(VideoCatalog.FileCount) {}

        ' ADJUST THE NAME OF THE AUDIO FILES[] ARRAY
        ClosingCounter.AudioFileNames = New System.String(VideoCatalog.FileCount) {}

        ' ADJUST THE SPECIFIC FILE RELATED VARIABLES
        FontDefaults.Offsets = New System.Int32(VideoCatalog.FileCount) {}
        '----------------------------------------------
        ' FOR EACH VIDEO
        For fileIndex As Integer = 1 To VideoCatalog.FileCount
            ' READ THE FILE NAME LENGTH
            NameTable.NameLengths(fileIndex) = reader.ReadByte
            ' READ THE FILE NAME
            StringIO.ReadString(reader, LayoutDefaults.VideoFileNames(fileIndex))
            ' READ THE FILE AUDIO NAME
            StringIO.ReadString(reader, ClosingCounter.AudioFileNames(fileIndex))
            ' READ THE OFFSET
            FontDefaults.Offsets(fileIndex) = reader.ReadInt32
        Next
        ' These fields follow the last file entry, so they must be read in this order after the
        ' loop.
        SelectionBounds.StartTicks = reader.ReadInt64
        PlaybackOptions.HiddenMode = reader.ReadInt32
        ' fps multiplier
        DrawingSettings.FpsMultiplier = reader.ReadInt16
    End Sub

End Module
