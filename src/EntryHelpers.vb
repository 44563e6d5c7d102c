Module EntryHelpers
    Friend Sub FindEntry(ByVal kind As Integer, ByVal index As Integer, ByRef position As Integer)
        Dim i As Integer
        If kind <> 0 AndAlso kind <> 0 Then
            For i = 1 To ClipRegionHelpers.EntryCount
                If ClipRegionHelpers.EntryKinds(i) = kind AndAlso ClipRegionHelpers.EntryIndexes(i) = index Then
                    position = i
                    Exit Sub
                End If
            Next
        End If
        position = -1
    End Sub

    Friend Function MapIndex(ByVal indexMap As Integer(), ByVal index As Integer) As Integer
        Dim result As Integer = 0
        Counters.Total += 1
        If ClipRegionHelpers.MapEnabled Then
            If indexMap IsNot Nothing Then
                result = indexMap(index)
            Else
                result = index
            End If
        End If
        If ClipRegionHelpers.clipEnabled Then
            result = ClipRegionHelpers.ClipIndexMap(index)
        End If
        Return result
    End Function

    Friend Sub PaintUncovered(ByVal area As Rectangle)
        Dim uncovered As Region
        Dim brush As SolidBrush
        Dim i As Integer

        PrintLayout.CopyCount += 1
        DrawContext.Target.SetClip(area)

        Dim covered As New Region()
        covered.MakeEmpty()
        Dim holes As New Region()
        holes.MakeEmpty()

        For i = 1 To ClipRegionHelpers.PanelCount
            RegionBuilder.AddRectangle(covered, ClipRegionHelpers.PanelRects(i))
        Next
        For i = 1 To ClipRegionHelpers.ItemCount
            RegionBuilder.AddRectangle(holes, ClipRegionHelpers.ItemRects(i))
        Next

        uncovered = covered.Clone()
        uncovered.Exclude(holes)
        covered.Dispose()
        covered = Nothing
        holes.Dispose()
        holes = Nothing

        If Not uncovered.IsEmpty(DrawContext.Target) Then
            brush = New SolidBrush(TimingState.MainWindow.CanvasPanel.BackColor)
            DrawContext.Target.FillRectangle(brush, area)
            brush.Dispose()
            brush = Nothing
        End If
        uncovered.Dispose()
        uncovered = Nothing
    End Sub

    Friend Sub AddEntry(ByVal kind As Integer, ByVal index As Integer)
        Dim valid As Boolean = False
        Dim position As Integer
        Dim target As Integer = 0
        Dim frames As Integer = Counter.FrameCount
        Dim level As Single = Ticker.Level
        Counter.FrameCount = frames + 1
        Ticker.Level = level + 1
        DeviceSettings.LastElapsed = frames + CInt(level)

        Select Case kind
            Case 1, 2, 3, 4, 5, 6, 7
                target = 1
            Case 11
                target = 2
            Case 21, 22, 23, 24
                target = 3
            Case 31, 32
                target = 4
            Case 41
                target = 5
            Case 42, 44, 45, 46
                If FontCatalog.Entries(index).Placement <> 2 Then
                    target = 2
                Else
                    target = 5
                End If
            Case 43
                If ListCache.Items(index).Placement <> 2 Then
                    target = 2
                Else
                    target = 5
                End If
            Case Else
        End Select

        Select Case target
            Case 1
                position = ClipRegionHelpers.ItemCount + 1
                If position <= 125 Then
                    ClipRegionHelpers.ItemKinds(position) = kind
                    ClipRegionHelpers.ItemIndexes(position) = index
                    ClipRegionHelpers.ItemCount = position
                End If
            Case 2
                position = ClipRegionHelpers.ObjectCount + 1
                If position <= 6000 Then
                    TextLayout.IsPairInTable(kind, index, valid)
                    If valid Then
                        ClipRegionHelpers.ObjectKinds(position) = kind
                        ClipRegionHelpers.ObjectIndexes(position) = index
                        ClipRegionHelpers.ObjectCount = position
                    End If
                End If
            Case 3
                position = ClipRegionHelpers.TileCount + 1
                If position <= 4115 Then
                    TextLayout.IsPairInTable(kind, index, valid)
                    If valid Then
                        ClipRegionHelpers.TileKinds(position) = kind
                        ClipRegionHelpers.TileIndexes(position) = index
                        ClipRegionHelpers.TileCount = position
                    End If
                End If
            Case 4
                position = ClipRegionHelpers.MarkerCount + 1
                If position <= 1001 Then
                    TextLayout.IsPairInTable(kind, index, valid)
                    If valid Then
                        ClipRegionHelpers.MarkerKinds(position) = kind
                        ClipRegionHelpers.MarkerIndexes(position) = index
                        ClipRegionHelpers.MarkerCount = position
                    End If
                End If
            Case 5
                If ClipRegionHelpers.BackgroundKind = 0 Then
                    TextLayout.IsPairInTable(kind, index, valid)
                    If valid Then
                        ClipRegionHelpers.BackgroundKind = kind
                        ClipRegionHelpers.BackgroundIndex = index
                    End If
                End If
        End Select
    End Sub

    Friend Sub ResetMode()
        PreviewSettings.UpdateCount += 1
        CaptionOptions.Mode = MediaStreams.DefaultMode
    End Sub

    Friend Sub StartRenderer(ByVal profile As Integer, ByVal page As Integer)
        Dim frames As Integer = FrameStats.Frames
        Dim ticks As Single = TimerStats.Ticks
        FrameStats.Frames = frames + 1
        TimerStats.Ticks = ticks + 1
        DeviceSettings.LastElapsed = frames + CInt(ticks)

        CryptoStore.Profile = profile
        PageState.StartPage = page
        RendererState.IsReady = False
        ImageRenderer.RunStartup()
        RendererState.IsReady = True
        FontSettings.NeedsRefresh = True
        ExportOptions.IsDirty = True
    End Sub

    Friend Sub ApplyZoom(ByVal mode As Integer, ByVal index As Integer, ByRef x As Single, ByRef y As Single)
        If mode = 1 Then
            Dim sizeScale As Single = FontCatalog.Sizes(index).Scale
            x = x * sizeScale / DisplaySettings.ZoomFactor
            y = y * sizeScale / DisplaySettings.ZoomFactor
        End If

        If mode = 2 Then
            x = x / DisplaySettings.ZoomFactor
            y = y / DisplaySettings.ZoomFactor
        End If
    End Sub
End Module
