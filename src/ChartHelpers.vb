Friend Module ChartHelpers
    Friend Sub AllocateStyleArrays(ByRef styles As ChartStyles.SeriesStyleArrays, ByVal groupCount As Integer, ByVal itemCount As Integer)
        ReDim styles.Values(groupCount)
        ReDim styles.Offsets(groupCount)
        ReDim styles.Steps(groupCount)
        ReDim styles.ScalesX(itemCount)
        ReDim styles.ScalesY(itemCount)
        ReDim styles.Kinds(itemCount)
        ReDim styles.Orders(itemCount)
        ReDim styles.LineColors(itemCount)
        ReDim styles.DashStyles(itemCount)
        ReDim styles.LineWidths(itemCount)
        ReDim styles.Alphas(itemCount)
        ReDim styles.StartCaps(itemCount)
        ReDim styles.DashCaps(itemCount)
        ReDim styles.EndCaps(itemCount)
        ReDim styles.MarkerSizes(itemCount)
        ReDim styles.MarkerKinds(itemCount)
        ReDim styles.FillAlphas(itemCount)
        ReDim styles.ShowMarkers(itemCount)
        ReDim styles.MarkerColors(itemCount)
        ReDim styles.FillKinds(itemCount)
        ReDim styles.Filled(itemCount)
        ReDim styles.FillColors(itemCount)
    End Sub

    Friend Sub ComputeSectionSize(ByVal index As Integer, ByVal length As Integer, ByRef size As Integer, ByVal minimum As Integer)
        Dim fontIndex As Integer, sizeMode As Integer

        With ListCache.Entries(index)
            sizeMode = .SizeMode
            fontIndex = .FontIndex
        End With

        If sizeMode = 1 Then
            size = CInt(length * FontCatalog.Fonts(fontIndex).CharWidth / DisplaySettings.ZoomFactor)
        End If
        If sizeMode = 2 Then
            size = CInt(length / DisplaySettings.ZoomFactor)
        End If

        If size < minimum Then
            size = minimum
        End If
    End Sub

    Friend Sub ScaleCounts()
        Dim values() As Integer = LayoutSizes.BaseSizes

        GridLayout.ColumnWidth = CInt(Fix(values(0) / DisplaySettings.ZoomFactor))
        TimingSettings.ScaledSize = CInt(Fix(values(1) / DisplaySettings.ZoomFactor))
        ItemSizing.ItemHeight = CInt(Fix(values(2) / DisplaySettings.ZoomFactor))
        MapDocumentSettings.ShadowHeight = CInt(Fix(values(3) / DisplaySettings.ZoomFactor))
    End Sub

    Friend Sub ApplyTransparency(ByVal code As Integer, ByVal kind As Integer, ByRef itemColor As Color)
        Dim found As Boolean
        Dim transparent As Color
        Dim i As Integer

        found = False
        For i = 1 To ClipRegionHelpers.PixelCount
            If ClipRegionHelpers.ItemKinds(i) = kind AndAlso ClipRegionHelpers.ItemCodes(i) = code Then
                found = True
                Exit For
            End If
        Next i

        If found AndAlso ClipRegionHelpers.ItemAlphas(i + VolumeControls.Main.GetIndex()) > 0 Then
            transparent = Color.FromArgb(0, itemColor.R, itemColor.G, itemColor.B)
            itemColor = transparent
        End If
    End Sub

    Friend Sub ResetSelections()

        Dim mode As Integer
        Dim i As Integer

        If FileTypeExtensions.FileExtensions Then
            For i = 1 To ClipRegionHelpers.PixelCount
                ClipRegionHelpers.Checked(i) = False
            Next i
        End If

        If LineOptions.Enabled Then
            For i = 1 To ClipRegionHelpers.PixelCount
                ClipRegionHelpers.Marked(i) = False
            Next i
        End If

        If BitmapCache.Active Then
            For i = 1 To ClipRegionHelpers.PixelCount
                ClipRegionHelpers.Highlighted(i) = False

                ClipRegionHelpers.Pressed(i) = False
            Next i
        End If

        If SectionTable.Active Then

            For i = 1 To ClipRegionHelpers.PixelCount
                ClipRegionHelpers.Locked(i) = False
            Next i
        End If

        If BitmapCache.Active Then
            PatternCache.Reset()
        End If

        CellGeometry.ResetCells()


        ClipRegionHelpers.HasSelection = False
        ClipRegionHelpers.IsDragging = False
        CommandStates.SetState(11, 3)


        WindowState2.Dialog.PageScrollBar.Value = WindowState2.Dialog.PageScrollBar.Minimum

        WindowState2.Dialog.ApplyChanges(False, 0, False, True)

        If FileTypeExtensions.FileExtensions Then
            Call Rules.Apply(1, 0, 1)
            mode = 1
        End If

        If LineOptions.Enabled Then
            Call Rules.Apply(1, 9, 2)
            mode = 1
        End If

        If BitmapCache.Active Then
            Call Rules.Apply(1, 0, 3)
            mode = 2
        End If

        If SectionTable.Active Then
            Call Rules.Apply(1, 9, 4)
            mode = 1
        End If
        ViewMode.SwitchTo(mode)


        If FileTypeExtensions.FileExtensions Then WindowState2.Dialog.ShowLines = False
        If LineOptions.Enabled Then WindowState2.Dialog.ShowMarkers = False
        If BitmapCache.Active Then WindowState2.Dialog.ShowImages = False
        If SectionTable.Active Then WindowState2.Dialog.ShowSections = False

    End Sub
End Module
