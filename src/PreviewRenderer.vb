' Renders a document preview with GDI+. DrawPreview copies a frame of the base image into the back
' buffer, then draws a faded shadow layer and a marker onto the overlay at the pointer position,
' using the interpolation and pixel-offset modes chosen on the quality form. GetOverlayBounds
' measures the box those two layers can cover. ApplyFrameColor recolours the marker and redraws
' both layers' preview surfaces, then makes white transparent in the same marker and shadow images
' that DrawPreview and GetOverlayBounds read. GetMaxCharacterHeight and GetScaledFontSize size
' text from glyph tables, and the remaining routines allocate shared arrays, pick a cursor kind or
' show a dialog.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Module PreviewRenderer
    ''' <summary>
    ''' Draws one preview frame at the pointer. The inputs are shifted by one pixel, a frame
    ''' rectangle is cut from the base image into the back buffer, and the shadow and marker are
    ''' drawn onto the overlay, clipped to that rectangle.
    ''' </summary>
    Friend Sub DrawPreview(ByVal mouseX As Integer, ByVal pageIndex As Integer, ByRef clipRegion As Region)
        Dim done As Boolean
        Dim shadowPoints(2) As Point, markerPoints(2) As Point
        Dim layerImage As Bitmap
        Dim frameLeft As Integer
        Dim frameRect As Rectangle

        Counter.LastMouseX = mouseX
        SecureStreamState.ProcessedBytes = pageIndex
        ' Layout and both layer images are rebuilt only when the document version differs from the
        ' one last rendered; otherwise the existing layers are reused as they are.
        If PreviewCache.RenderedVersion <> DocumentState.Version Then
            LayoutEngine.Recalculate()
            ShadowRenderer.Rebuild()
            MarkerRenderer.Rebuild()
            TextDrawing.AnimateTransition(CallCounter.StepCount, done)
        End If
        ' Both coordinates are shifted by one, so a pointer at (0, 0) places the marker and shadow
        ' templates at (1, 1).
        Dim baseX As Integer = mouseX + 1
        Dim baseY As Integer = pageIndex + 1
        frameLeft = baseX + FrameOffset.X
        Dim oldInterpolation As InterpolationMode
        Dim oldAlpha As Single
        Dim frameTop As Integer = baseY + FrameOffset.Y
        ' The frame width comes from FrameSize while its height is taken from
        ' BufferConfig.WriteCursor; for a base of (11, 21) and FrameOffset (-5, -5), the frame
        ' starts at (6, 16).
        frameRect = New Rectangle(frameLeft, frameTop, FrameSize.Width, BufferConfig.WriteCursor)
        FramePosition.Left = frameLeft
        PreviewSettings.FrameTop = frameTop
        ' Copies only the frameRect portion of the base image to the back buffer's origin, so the
        ' back buffer holds the area under the frame at (0, 0).
        BackBuffer.Canvas.DrawImage(ImageSettings.BaseImage, 0, 0, frameRect, GraphicsUnit.Pixel)
        ' The templates are cloned before offsetting; Point is a value type, so shifting the
        ' copies leaves the shared templates untouched for the next call. Each three-point array
        ' gives the destination upper-left, upper-right and lower-left corners that DrawImage maps
        ' the layer onto.
        markerPoints = CType(MarkerShape.Points.Clone(), Point())
        shadowPoints = CType(FontDefaults.ShadowPoints.Clone(), Point())
        markerPoints(0).Offset(baseX, baseY)
        markerPoints(1).Offset(baseX, baseY)
        markerPoints(2).Offset(baseX, baseY)
        shadowPoints(0).Offset(baseX, baseY)
        shadowPoints(1).Offset(baseX, baseY)
        shadowPoints(2).Offset(baseX, baseY)
        ' Clipping keeps both layers inside the frame. The interpolation and pixel-offset modes
        ' are saved here and restored after drawing, so later drawing on the overlay canvas keeps
        ' its earlier settings.
        Overlay.Canvas.SetClip(frameRect)
        oldInterpolation = Overlay.Canvas.InterpolationMode
        Dim oldPixelOffset As PixelOffsetMode = Overlay.Canvas.PixelOffsetMode

        ' The first checked option wins, in the order tested; if none is checked, the canvas keeps
        ' its current mode.
        With MediaPlayerNative.QualityForm
            If .BicubicOption.Checked Then
                Overlay.Canvas.InterpolationMode = InterpolationMode.Bicubic
            ElseIf .BilinearOption.Checked Then
                Overlay.Canvas.InterpolationMode = InterpolationMode.Bilinear
            ElseIf .DefaultInterpolationOption.Checked Then
                Overlay.Canvas.InterpolationMode = InterpolationMode.Default
            ElseIf .HighOption.Checked Then
                Overlay.Canvas.InterpolationMode = InterpolationMode.High
            ElseIf .HighQualityBicubicOption.Checked Then
                Overlay.Canvas.InterpolationMode = InterpolationMode.HighQualityBicubic
            ElseIf .HighQualityBilinearOption.Checked Then
                Overlay.Canvas.InterpolationMode = InterpolationMode.HighQualityBilinear
            ElseIf .LowOption.Checked Then
                Overlay.Canvas.InterpolationMode = InterpolationMode.Low
            ElseIf .NearestNeighborOption.Checked Then
                Overlay.Canvas.InterpolationMode = InterpolationMode.NearestNeighbor
            End If
        End With
        ' The same rule applies to pixel offset: the first checked option in this order is
        ' applied, otherwise the mode is left unchanged.
        With MediaPlayerNative.QualityForm
            If .DefaultOffsetOption.Checked Then
                Overlay.Canvas.PixelOffsetMode = PixelOffsetMode.Default
            ElseIf .HalfOffsetOption.Checked Then
                Overlay.Canvas.PixelOffsetMode = PixelOffsetMode.Half
            ElseIf .HighQualityOffsetOption.Checked Then
                Overlay.Canvas.PixelOffsetMode = PixelOffsetMode.HighQuality
            ElseIf .HighSpeedOffsetOption.Checked Then
                Overlay.Canvas.PixelOffsetMode = PixelOffsetMode.HighSpeed
            ElseIf .NoOffsetOption.Checked Then
                Overlay.Canvas.PixelOffsetMode = PixelOffsetMode.None
            End If
        End With

        layerImage = ShadowLayer.Image
        ' Matrix33 scales alpha. The shadow is drawn at 15% of the current opacity, so 1.0 becomes
        ' 0.15 and 0.6 becomes 0.09. The original value is restored right after, so the marker
        ' uses the unscaled opacity.
        oldAlpha = ScrollState.FadeMatrix.Matrix33
        ScrollState.FadeMatrix.Matrix33 = ScrollState.FadeMatrix.Matrix33 * 0.15F
        TextureDefaults.Attributes.SetColorMatrix(ScrollState.FadeMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)
        Overlay.Canvas.DrawImage(layerImage, shadowPoints, New Rectangle(0, 0, layerImage.Width, layerImage.Height), GraphicsUnit.Pixel, TextureDefaults.Attributes)
        ScrollState.FadeMatrix.Matrix33 = oldAlpha
        layerImage = FontStyleTable.MarkerImage
        ' At full opacity the marker is drawn without attributes. Below 1.0, the attributes are
        ' reloaded with the restored matrix, since they still hold the 15% version from the shadow
        ' draw. A value above 1.0 matches neither test, and the marker is not drawn.
        If ScrollState.FadeMatrix.Matrix33 = 1.0 Then
            Overlay.Canvas.DrawImage(layerImage, markerPoints)
        End If
        If ScrollState.FadeMatrix.Matrix33 < 1.0 Then
            TextureDefaults.Attributes.SetColorMatrix(ScrollState.FadeMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)
            Overlay.Canvas.DrawImage(layerImage, markerPoints, New Rectangle(0, 0, layerImage.Width, layerImage.Height), GraphicsUnit.Pixel, TextureDefaults.Attributes)
        End If
        Overlay.Canvas.InterpolationMode = oldInterpolation
        Overlay.Canvas.PixelOffsetMode = oldPixelOffset
        layerImage = Nothing
        ' The frame area is merged into clipRegion, which is passed by reference, so the caller
        ' receives the area this call drew.
        RegionBuilder.AddRectangle(clipRegion, frameRect)
        TextExporter.IsWriting = False
    End Sub

    ''' <summary>
    ''' Draws the image on show over the whole target through g, which becomes the shared drawing
    ''' surface. quality is the InterpolationMode it is scaled with: 3 (bilinear) for the screen
    ''' preview, 4 (bicubic) for the printed page.
    ''' </summary>
    Friend Sub RenderPreview(ByVal target As Image, ByVal g As Graphics, ByVal quality As Integer)
        Dim page As Image = Nothing
        ' The target and surface are stored in shared fields before the image is loaded, so they
        ' stay set even when no image is available and the method returns early.
        ClipRegionHelpers.Image2 = target
        ClipRegionHelpers.Graphics2 = g
        DisplayManager.LoadCurrentImage(page)
        If page Is Nothing Then Exit Sub
        g.InterpolationMode = CType(quality, InterpolationMode)
        ' The page is stretched to the full target size without keeping its aspect ratio.
        g.DrawImage(page, 0, 0, target.Width, target.Height)
    End Sub

    ''' <summary>
    ''' Returns the tallest glyph cell height across the listed lines in maxHeight. lineIndices is
    ''' read from 1 to lineCount, and each entry selects a list item whose font, size and character
    ''' range are used.
    ''' </summary>
    Friend Sub GetMaxCharacterHeight(ByVal text As String, ByVal lineCount As Integer, ByVal lineIndices() As Integer, ByRef maxHeight As Single)
        Dim glyphIndex As Integer
        Dim lastIndex As Integer
        Dim fontName As String
        Dim fontIndex As Integer
        Dim anyFound As Boolean
        Dim line As TextRenderModule.LineInfo
        Dim scale As Single
        Dim unitsPerEm As Integer, lineNumber As Integer, charCode As Integer
        Dim found As Boolean
        Dim height As Single
        Dim largest As Single = 0.0F
        Dim itemIndex As Integer, firstIndex As Integer, position As Integer

        anyFound = False
        For lineNumber = 1 To lineCount
            itemIndex = lineIndices(lineNumber)
            CellLayout.CopyLine(line, ListCache.Items(itemIndex))
            fontIndex = line.FontIndex
            fontName = line.FontName
            ' The item index also serves as the style index for scaling, and the scaled size is
            ' never below 2.0. scale is passed by reference, so a style with no matching scale
            ' mode keeps the previous line's value.
            GetScaledFontSize(itemIndex, line.Size, scale, 2.0F)
            firstIndex = line.StartIndex
            lastIndex = line.EndIndex
            ' A start or end of -1 marks a line with no characters, and that line is skipped.
            If firstIndex <> -1 AndAlso lastIndex <> -1 Then
                ' Only the first character on each line that is not a space, CR or LF and has a
                ' glyph is measured; Exit For then moves on to the next line. For a cell height of
                ' 1200, 1000 units per em and scale 12, the height is 1200 / 1000 * 12 = 14.4.
                For position = firstIndex To lastIndex
                    charCode = AscW(text.Substring(position, 1))
                    If charCode <> 32 AndAlso charCode <> 13 AndAlso charCode <> 10 Then
                        GlyphLookup.FindGlyph(fontIndex, fontName, charCode, found, glyphIndex)
                        If found Then
                            unitsPerEm = GlyphUnits.Values(glyphIndex)
                            height = CSng(GlyphCellHeights.Values(glyphIndex)) / CSng(unitsPerEm) * scale
                            anyFound = True
                            If height > largest Then largest = height
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
        ' When no glyph was found on any line, the height falls back to a fixed multiple of the
        ' last line's scale. With lineCount 0, scale is still 0, so the result is 0.
        If Not anyFound Then
            largest = 1.8181819F * scale
        End If
        maxHeight = largest
    End Sub

    ''' <summary>
    ''' The array bound is count, so count + 1 styles are created (indices 0 to count), replacing
    ''' any earlier styles.
    ''' </summary>
    Friend Sub InitializeTextStyles(ByVal count As Integer)
        StyleStore.Styles = New TextRenderModule.TextStyle(count) {}
    End Sub

    ''' <summary>
    ''' Returns the pixel box that covers the marker and the shadow, both in their current zoom,
    ''' angle and offset and at their untransformed placement, so the box contains each layer in
    ''' either state.
    ''' </summary>
    Friend Sub GetOverlayBounds(ByRef left As Integer, ByRef top As Integer, ByRef width As Integer, ByRef height As Integer)
        Dim markerCorners(3) As Point, markerBase(3) As Point
        Dim shadowCorners(3) As Point, shadowBase(3) As Point
        Dim layerImage As Bitmap
        Dim layerWidth As Integer, layerHeight As Integer
        Dim minX As Integer, maxX As Integer, minY As Integer, maxY As Integer
        Dim px As Integer, py As Integer, i As Integer

        layerImage = FontStyleTable.MarkerImage
        layerWidth = MarkerMetrics.Width
        layerHeight = TimingSettings.MarkerHeight
        CornerMath.ComputeCorners(layerImage, layerWidth, layerHeight, Transform.Zoom, MarkerTransform.Angle, PathSeparators.MarkerOffsetX, TimerState2.MarkerOffsetY, markerCorners)
        CornerMath.ComputeCorners(layerImage, layerWidth, layerHeight, 1.0F, 0.0F, 0, 0, markerBase)
        layerImage = ShadowLayer.Image
        layerWidth = ItemSizing.ShadowWidth
        layerHeight = MapDocumentSettings.ShadowHeight
        CornerMath.ComputeCorners(layerImage, layerWidth, layerHeight, Transform.Zoom, AudioFileFilters.ShadowAngle, ShadowOffset.X, PreviewSettings.ShadowOffsetY, shadowCorners)
        CornerMath.ComputeCorners(layerImage, layerWidth, layerHeight, 1.0F, 0.0F, 0, 0, shadowBase)
        layerImage = Nothing

        ' Starting at the opposite extremes lets the first corner compared set each bound; all 16
        ' corners, four from each set, are then folded in.
        minX = Integer.MaxValue
        maxX = Integer.MinValue
        minY = Integer.MaxValue
        maxY = Integer.MinValue
        For i = 0 To 3
            px = markerCorners(i).X
            minX = Math.Min(minX, px)
            maxX = Math.Max(maxX, px)
            px = markerBase(i).X
            minX = Math.Min(minX, px)
            maxX = Math.Max(maxX, px)
            px = shadowCorners(i).X
            minX = Math.Min(minX, px)
            maxX = Math.Max(maxX, px)
            px = shadowBase(i).X
            minX = Math.Min(minX, px)
            maxX = Math.Max(maxX, px)
            py = markerCorners(i).Y
            minY = Math.Min(minY, py)
            maxY = Math.Max(maxY, py)
            py = markerBase(i).Y
            minY = Math.Min(minY, py)
            maxY = Math.Max(maxY, py)
            py = shadowCorners(i).Y
            minY = Math.Min(minY, py)
            maxY = Math.Max(maxY, py)
            py = shadowBase(i).Y
            minY = Math.Min(minY, py)
            maxY = Math.Max(maxY, py)
        Next
        left = minX
        top = minY
        ' Width and height count pixels inclusively and then add one more; corners from x = 10 to
        ' 49 give a width of 49 - 10 + 1 + 1 = 41.
        width = maxX - minX + 1 + 1
        height = maxY - minY + 1 + 1
    End Sub

    ''' <summary>
    ''' Both arrays get count + 1 elements (0 to count), and their earlier contents are discarded.
    ''' </summary>
    Friend Sub AllocateLineArrays(ByVal count As Integer)
        LineStarts.Values = New Integer(count) {}
        LineLengths.Values = New Integer(count) {}
    End Sub

    ''' <summary>
    ''' Scale mode 1 multiplies by the font's size ratio and divides by the display scale; mode 2
    ''' only divides. Any other mode leaves scaledSize as the caller passed it. The result is then
    ''' raised to minimumSize: base 3 in mode 2 at display scale 2 gives 1.5, which becomes 2.0 with
    ''' a minimum of 2.
    ''' </summary>
    Friend Sub GetScaledFontSize(ByVal styleIndex As Integer, ByVal baseSize As Single, ByRef scaledSize As Single, ByVal minimumSize As Single)
        Dim fontId As Integer, scaleMode As Integer

        With FontCatalog.Styles(styleIndex)
            scaleMode = .ScaleMode
            fontId = .FontId
        End With
        If scaleMode = 1 Then
            scaledSize = baseSize * FontCatalog.Fonts(fontId).SizeRatio / ClipRegionHelpers.DisplayScale
        End If
        If scaleMode = 2 Then
            scaledSize = baseSize / ClipRegionHelpers.DisplayScale
        End If
        If scaledSize < minimumSize Then
            scaledSize = minimumSize
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 when export is off. Otherwise, map mode forces 10, and text mode gives 2 in
    ''' layouts 1 and 2 or 3 in layout 3, with item kind 12 keeping 12. Any layout other than 1 to 3
    ''' yields -1 unless map mode is on.
    ''' </summary>
    Friend Sub GetCursorKind(ByRef cursorKind As Integer)
        If ExportOptions.IsExportEnabled Then
            Dim kind As Integer
            Dim itemKind As Integer = WindowSettings.ItemKinds(ReportLayout.SelectedItem)
            kind = -1
            ' This block runs only outside text and map modes. In layout 3, kinds not matched
            ' below, such as 4 or 10, stay -1, while item kind 7 gives 4.
            If Not EditMode.IsTextMode AndAlso Not ItemSizing.IsMapMode Then
                Select Case LayoutMode.Current
                    Case 1, 2
                        If itemKind < 11 Then kind = 1
                        If itemKind = 11 Then kind = 11
                        If itemKind > 11 Then kind = 12
                    Case 3
                        If itemKind = 3 Then kind = 3
                        If itemKind >= 5 AndAlso itemKind <= 9 Then kind = 4
                        If itemKind = 11 Then kind = 11
                        If itemKind = 12 Then kind = 12
                End Select
            End If
            If EditMode.IsTextMode Then
                Select Case LayoutMode.Current
                    Case 1, 2
                        If itemKind <> 12 Then kind = 2
                        If itemKind = 12 Then kind = 12
                    Case 3
                        If itemKind <> 12 Then kind = 3
                        If itemKind = 12 Then kind = 12
                End Select
            End If
            ' Tested last, so map mode overrides any kind chosen above.
            If ItemSizing.IsMapMode Then
                kind = 10
            End If
            cursorKind = kind
        Else
            cursorKind = -1
        End If
    End Sub

    ''' <summary>
    ''' Picks a frame colour from the current selection and repaints the marker with it by remapping
    ''' the key colour. It then redraws the marker and shadow, scaled to the display, onto their
    ''' preview surfaces and stores the chosen colour in ShapeFileFormat.FrameColor.
    ''' </summary>
    Friend Sub ApplyFrameColor()
        Dim white As Color
        Dim red As Integer
        Dim markerPicture As PictureBox
        Dim markerCopy As Bitmap
        Dim fallback As Color
        Dim shadowHeight As Integer
        Dim green As Integer
        Dim shadowCopy As Bitmap
        Dim markerWidth As Integer
        Dim shadowWidth As Integer
        Dim frameColor As Color
        Dim blue As Integer, styleIndex As Integer
        Dim colorMaps As ColorMap()
        Dim attributes As ImageAttributes
        Dim shadowPicture As PictureBox
        Dim i As Integer
        Dim canvas As Graphics
        Dim markerHeight As Integer

        white = Color.FromArgb(255, 255, 255, 255)
        Dim keyColor As Color = Color.FromArgb(255, 254, 254, 254)
        fallback = Color.FromArgb(255, 240, 240, 240)

        With ColorBuffers.MarkerForm
            markerPicture = .MarkerPicture
            shadowPicture = .ShadowPicture
        End With
        styleIndex = ClipRegionHelpers.SelectedStyle
        ' Kinds 41 to 46 pick the colour; for any other kind, frameColor stays at the default
        ' Color, whose RGB is 0, 0, 0. Kind 42 uses the per-item selection colour only when the
        ' lowest bit of its flags is set. Kind 46 uses the key colour itself, which leaves the
        ' marker unchanged.
        Select Case ClipRegionHelpers.SelectionKind
            Case 41
                frameColor = FontCatalog.Styles(styleIndex).FrameColor
            Case 42
                If (ClipRegionHelpers.SelectionFlags(ExportState.CurrentIndex) And 1) = 0 Then
                    frameColor = FontCatalog.Styles(styleIndex).FrameColor
                Else
                    frameColor = ClipRegionHelpers.SelectionColors(ExportState.CurrentIndex)
                End If
            Case 43
                frameColor = ListCache.Items(styleIndex).BackColor
            Case 44
                frameColor = FontCatalog.Styles(styleIndex).FillColor
            Case 45
                frameColor = FontCatalog.Styles(styleIndex).FillColor
            Case 46
                frameColor = keyColor
        End Select
        red = white.R
        green = white.G
        blue = white.B
        ' Pure white, whatever its alpha, becomes light grey (240), because white is made
        ' transparent further down and a white frame would vanish.
        If frameColor.R = red AndAlso frameColor.G = green AndAlso frameColor.B = blue Then
            frameColor = fallback
        End If

        ReDim colorMaps(0) '変換テーブル作成
        For i = 0 To 0
            colorMaps(i) = New ColorMap()
        Next
        colorMaps(0).OldColor = keyColor
        colorMaps(0).NewColor = frameColor
        attributes = New ImageAttributes()
        attributes.SetRemapTable(colorMaps, ColorAdjustType.Bitmap)

        ' The copy is drawn over with the original through the remap table, so every pixel exactly
        ' equal to the key colour (254, 254, 254) takes the frame colour while all other pixels
        ' keep their values.
        markerCopy = New Bitmap(markerPicture.Image)
        markerWidth = markerCopy.Width
        markerHeight = markerCopy.Height
        canvas = Graphics.FromImage(markerCopy)
        canvas.DrawImage(markerPicture.Image, New Rectangle(0, 0, markerWidth, markerHeight), 0, 0, markerWidth, markerHeight, GraphicsUnit.Pixel, attributes)
        ' The shadow is only cloned, not recoloured.
        shadowCopy = CType(shadowPicture.Image.Clone(), Bitmap)
        shadowWidth = shadowCopy.Width
        shadowHeight = shadowCopy.Height
        markerCopy.MakeTransparent(white)
        shadowCopy.MakeTransparent(white)

        ' Sizes are divided by the display scale and truncated: a 90-pixel marker at scale 1.5
        ' becomes 60, and 91 pixels at scale 2 becomes 45.
        markerWidth = CInt(Fix(markerWidth / ClipRegionHelpers.DisplayScale))
        markerHeight = CInt(Fix(markerHeight / ClipRegionHelpers.DisplayScale))
        shadowWidth = CInt(Fix(shadowWidth / ClipRegionHelpers.DisplayScale))
        shadowHeight = CInt(Fix(shadowHeight / ClipRegionHelpers.DisplayScale))
        PreviewSurfaces.Resize(markerWidth, markerHeight, shadowWidth, shadowHeight)
        ' Both surfaces are cleared to white and the scaled copies drawn in; white is then made
        ' transparent on the marker and shadow images that DrawPreview and GetOverlayBounds use.
        ToolTipDefaults.Canvas.Clear(white)
        PreviewSettings2.PreviewGraphics.Clear(white)
        ToolTipDefaults.Canvas.DrawImage(markerCopy, 0, 0, markerWidth, markerHeight)
        PreviewSettings2.PreviewGraphics.DrawImage(shadowCopy, 0, 0, shadowWidth, shadowHeight)
        FontStyleTable.MarkerImage.MakeTransparent(white)
        ShadowLayer.Image.MakeTransparent(white)

        ' Releases the remap table, the attributes, the graphics and both copies; the copies are
        ' owned here and disposed once drawn.
        For i = 0 To 0
            colorMaps(i) = Nothing
        Next
        colorMaps = Nothing
        attributes.Dispose()
        attributes = Nothing
        canvas.Dispose()
        canvas = Nothing
        markerCopy.Dispose()
        markerCopy = Nothing
        shadowCopy.Dispose()
        shadowCopy = Nothing
        ShapeFileFormat.FrameColor = frameColor
    End Sub

    ''' <summary>
    ''' Shows the music dialog modally. It is disposed and the shared reference cleared as soon as
    ''' it closes, so the field is set only while the dialog is open.
    ''' </summary>
    Friend Sub ShowMusicDialog()
        Dialogs.MusicDialog = New Form_music()
        Dialogs.MusicDialog.ShowDialog()
        Dialogs.MusicDialog.Dispose()
        Dialogs.MusicDialog = Nothing
    End Sub
End Module
