Imports System.IO
Imports System.Text
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Module BinaryCodec

    Friend Sub SelectTileByState(ByVal pageIndex As Integer, ByVal tileIndex As Integer, ByRef selectedTile As Integer)
        Dim layoutKind As Integer
        Dim isLayout, isCell As Boolean
        SelectionState.GetSelectionKind(pageIndex, isLayout, isCell)
        ' A layout selection takes precedence over a cell selection. If neither applies,
        ' selectedTile keeps its value on entry.
        If isLayout Then
            layoutKind = TileStyles.FrameStyles(tileIndex).LayoutKind
            If layoutKind = 1 Then
                PageCacheTools.ProcessPageLayout(pageIndex, tileIndex)
            End If
            If layoutKind = 2 Then
                ChartDataModule.RedrawCell(pageIndex, tileIndex)
            End If
            ' The cell layout is rebuilt for every layout kind, not only for kinds 1 and 2.
            FrameLayout.BuildCellLayout(True)
            selectedTile = ClipRegionHelpers.SelectedTile
            Exit Sub
        End If
        If isCell Then
            CellBounds.SelectCell(pageIndex, tileIndex)
            selectedTile = ClipRegionHelpers.SelectedTile
            Exit Sub
        End If
    End Sub

    ' Reads an ASCII string of the given length followed by a 32-bit value
    Friend Sub ReadFixedTextAndInt32(ByVal reader As BinaryReader, ByVal length As Integer, ByRef text As String, ByRef value As Integer)
        ' Exactly length + 4 bytes are read. For example, length 8 reads 12 bytes: text from bytes
        ' 0 to 7 and the value from bytes 8 to 11.
        Dim byteCount As Integer = length + 4
        Dim buffer As Byte() = reader.ReadBytes(byteCount)
        If buffer.Length = byteCount Then
            ' The ASCII decoder turns any byte above 127 into '?'.
            text = New String(New ASCIIEncoding().GetChars(buffer, 0, length))
            value = BitConverter.ToInt32(buffer, length)
            Exit Sub
        End If
        text = ""
        value = 0
    End Sub

    Friend Sub DrawTransformedTile(ByVal tileIndex As Integer)
        Dim mirrorY As Boolean
        Dim keyAlpha As Integer
        Dim mirrorX As Boolean
        Dim rotation As Integer
        Dim bounds As Rectangle
        Dim tileBitmap As Bitmap
        Dim oldInterpolation As InterpolationMode
        Dim column As Integer
        Dim rotated, transformed As Boolean
        Dim fadeMatrix As ColorMatrix
        Dim styleIndex As Integer = ClipRegionHelpers.TileStyleIndex(tileIndex)
        Dim imageAttr As ImageAttributes
        Dim row As Integer
        Dim imageIndex As Integer = ClipRegionHelpers.TileImageIndex(tileIndex)
        ImageGeometry.GetImageRectangle(styleIndex, bounds)
        ' Interpolation and pixel offset are saved here and restored at the end, so the style's
        ' settings do not leak into later drawing on the shared Graphics.
        oldInterpolation = ClipRegionHelpers.Graphics2.InterpolationMode
        Dim oldPixelOffset As PixelOffsetMode = ClipRegionHelpers.Graphics2.PixelOffsetMode
        ClipRegionHelpers.Graphics2.InterpolationMode = TileStyles.Styles(styleIndex).Interpolation
        ClipRegionHelpers.Graphics2.PixelOffsetMode = TileStyles.Styles(styleIndex).PixelOffset
        TransformSettings.GetTransform(1, styleIndex, mirrorX, mirrorY, rotated, rotation, transformed)
        If transformed Then
            ClipRegionHelpers.Graphics2.Transform = MediaPlaybackHelpers.BuildTransformMatrix(1, 0, bounds, mirrorX, mirrorY, rotated, rotation)
        End If
        keyAlpha = TileStyles.Styles(styleIndex).KeyColor.A
        Dim opacity As Single = TileStyles.Styles(styleIndex).Opacity
        ' Only key alpha 0 or 255 combined with opacity at most 1 draws anything. Any other alpha
        ' or opacity draws nothing.
        If keyAlpha = 255 And opacity = 1.0F Then
            ClipRegionHelpers.Graphics2.DrawImage(ClipRegionHelpers.Images(imageIndex), bounds)
        End If
        If keyAlpha = 255 And opacity < 1.0F Then
            fadeMatrix = New ColorMatrix()
            With fadeMatrix
                For row = 0 To 4
                    For column = 0 To 4
                        .Item(row, column) = 0.0F
                    Next
                Next
                .Matrix00 = 1.0F
                .Matrix11 = 1.0F
                .Matrix22 = 1.0F
                .Matrix33 = 1.0F
                .Matrix44 = 1.0F
            End With
            ' The matrix is identity except for the alpha scale. For example, opacity 0.5 turns a
            ' pixel alpha of 200 into 100.
            fadeMatrix.Matrix33 = opacity
            imageAttr = New ImageAttributes()
            imageAttr.SetColorMatrix(fadeMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)
            ClipRegionHelpers.Graphics2.DrawImage(ClipRegionHelpers.Images(imageIndex), bounds, 0, 0, ClipRegionHelpers.Images(imageIndex).Width, ClipRegionHelpers.Images(imageIndex).Height, GraphicsUnit.Pixel, imageAttr)
        End If
        If keyAlpha = 0 And opacity = 1.0F Then
            ' MakeTransparent works on a copy so the shared image in Images keeps its key color.
            ' The copy is disposed after drawing.
            tileBitmap = New Bitmap(ClipRegionHelpers.Images(imageIndex))
            tileBitmap.MakeTransparent(TileStyles.Styles(styleIndex).KeyColor)
            ClipRegionHelpers.Graphics2.DrawImage(tileBitmap, bounds)
            tileBitmap.Dispose()
            tileBitmap = Nothing
        End If
        If keyAlpha = 0 And opacity < 1.0F Then
            tileBitmap = New Bitmap(ClipRegionHelpers.Images(imageIndex))
            tileBitmap.MakeTransparent(TileStyles.Styles(styleIndex).KeyColor)
            fadeMatrix = New ColorMatrix()
            With fadeMatrix
                For row = 0 To 4
                    For column = 0 To 4
                        .Item(row, column) = 0.0F
                    Next
                Next
                .Matrix00 = 1.0F
                .Matrix11 = 1.0F
                .Matrix22 = 1.0F
                .Matrix33 = 1.0F
                .Matrix44 = 1.0F
            End With
            fadeMatrix.Matrix33 = opacity
            imageAttr = New ImageAttributes()
            imageAttr.SetColorMatrix(fadeMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)
            ClipRegionHelpers.Graphics2.DrawImage(tileBitmap, bounds, 0, 0, tileBitmap.Width, tileBitmap.Height, GraphicsUnit.Pixel, imageAttr)
            tileBitmap.Dispose()
            tileBitmap = Nothing
        End If
        ' ResetTransform sets the identity matrix, not whatever transform was in place before.
        If transformed Then
            ClipRegionHelpers.Graphics2.ResetTransform()
        End If
        ClipRegionHelpers.Graphics2.InterpolationMode = oldInterpolation
        ClipRegionHelpers.Graphics2.PixelOffsetMode = oldPixelOffset
    End Sub

    ' Binary search over a sorted 1-based name list, then a match on the id
    Friend Sub FindTileIndex(ByVal names As String(), ByVal name As String, ByVal ids As Integer(), ByVal id As Integer, ByRef found As Boolean, ByRef position As Integer)
        Dim comparison As Integer
        Dim high, last, low, middle As Integer
        Dim upper As Integer = UBound(names, 1)
        ' The names are 1-based and sorted case-insensitively. An upper bound of 0 means the list
        ' is empty, which gives position 0.
        If upper <> 0 Then
            low = 0
            ' low and high are exclusive bounds, so middle always falls in 1 to upper. With upper
            ' 5 the first probe is 3.
            high = upper + 1
            Do
                If high - low <= 1 Then
                    found = False
                    ' When there is no match, position is the last index whose name sorts before
                    ' the target, or 0 if none does.
                    position = low
                    Exit Sub
                End If
                middle = (low + high) \ 2
                comparison = StrComp(names(middle), name, CompareMethod.Text)
                If comparison = -1 Then
                    low = middle
                ElseIf comparison = 1 Then
                    high = middle
                Else
                    Exit Do
                End If
            Loop
            ' Equal names can repeat, so the search widens to the whole run of equal names and
            ' then looks for a matching id. ids must be parallel to names.
            If comparison = 0 Then
                Dim first As Integer = middle
                Dim i As Integer
                For i = middle - 1 To 1 Step -1
                    If StrComp(names(i), name, CompareMethod.Text) <> 0 Then
                        Exit For
                    End If
                    first = i
                Next
                last = middle
                For i = middle + 1 To upper
                    If StrComp(names(i), name, CompareMethod.Text) <> 0 Then
                        Exit For
                    End If
                    last = i
                Next
                For i = first To last
                    If ids(i) = id Then
                        found = True
                        position = i
                        Exit Sub
                    End If
                Next
                found = False
                ' The name was found but the id was not, so position is the end of that name's
                ' run.
                position = last
                Exit Sub
            End If
        Else
            found = False
            position = 0
            Exit Sub
        End If
        found = False
        position = low
    End Sub

    Friend Sub RefreshTileVisibility()
        ' While the viewer is hidden and no redraw is forced, only the colors are applied.
        If Not ChartLayout.ForceRedraw AndAlso Not MainForms.Viewer.Visible Then
            ColorIO.ApplyColors()
            Exit Sub
        End If
        CursorAndPanelHelper.CenterCursorOnControl(MainForms.Viewer.CanvasPanel)
        ' The canvas stays hidden through flush, wait and redraw, and it is shown again even when
        ' drawing is suspended.
        MainForms.Viewer.CanvasPanel.Visible = False
        If Not DrawTileImage.Suspended Then
            RenderQueue.Flush()
        End If
        Delay.Wait(200)
        If Not DrawTileImage.Suspended Then
            LSD_Module1.RefreshViews(CellValue.CurrentPageNumber, True)
        End If
        MainForms.Viewer.CanvasPanel.Visible = True
    End Sub

    Friend Sub EnsureNodeLabel()
        ' A Nothing label becomes empty and is not padded in the same call.
        If NodeLabel.Current Is Nothing Then
            NodeLabel.Current = ""
        ElseIf Len(NodeLabel.Current) < 3 Then
            NodeLabel.Current &= ChrW(31)
        End If
    End Sub

End Module
