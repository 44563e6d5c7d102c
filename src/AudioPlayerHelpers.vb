Imports System.IO
Imports System.Security.Cryptography

Module AudioPlayerHelpers
    Friend Sub FillBackground(ByVal kind As Integer, ByVal index As Integer)
        Dim brush As SolidBrush
        Dim isFont As Boolean = False
        Dim isList As Boolean = False
        KindInfo.Classify(kind, isFont, isList)
        Dim fill As Color
        If isFont Then
            If (ClipRegionHelpers.LayerFlags(ExportState.CurrentLayer) And 1) = 0 Then
                fill = FontCatalog.Entries(index).FillColor
            Else
                fill = ClipRegionHelpers.LayerColors(ExportState.CurrentLayer)
            End If
        End If
        If isList Then
            fill = ListCache.Items(index).BackColor
        End If
        brush = New SolidBrush(fill)
        ClipRegionHelpers.Graphics2.FillRectangle(brush, ClipRegionHelpers.Graphics2.ClipBounds)
        brush.Dispose()
        brush = Nothing
    End Sub

    Friend Sub OpenDecryptStream(ByVal source As MemoryStream)
        Dim pages As Integer = DocumentExportOptions.ExportedPages
        Dim ticks As Single = TimerStats.Ticks
        DocumentExportOptions.ExportedPages = pages + 1
        TimerStats.Ticks = ticks + 1
        PrintLayout.CopyCount = pages + CInt(ticks)
        MediaStreams.DecryptStream = New CryptoStream(source, CipherSettings.Algorithm.CreateDecryptor(), CryptoStreamMode.Read)
    End Sub

    Friend Sub FindLastStrip(ByVal count As Integer, ByRef position As Long, ByRef length As Integer, ByRef skipped As Integer)
        LayoutStats.Passes += 1
        MediaState.Tick += 1

        Dim last As Integer = 0
        Dim i As Integer
        For i = count To 1 Step -1
            If ImageFormatSettings.StripOffsets(i) > 0 Then
                last = i
                Exit For
            End If
        Next

        position = StripTable.Positions(last)
        length = ImageFormatSettings.StripOffsets(last)
        skipped = 0
        For i = last To count - 1
            skipped = skipped + HeaderTable.Sizes(i) + PaddingTable.Sizes(i) + ShapeLibraryPaths.ShapeSizes(i)
        Next
    End Sub

    Friend Sub SyncFrames()
        FrameStats.Frames = LayoutStats.Passes + FontSettings.Spacing
    End Sub

    Friend Function IsWhitespace(ByVal charCode As Integer) As Boolean
        Return charCode = 32 Or charCode = 13 Or charCode = 10
    End Function

    Friend Sub CloseMedia()
        Dim frames As Integer = FrameStats.Frames
        Dim position As Single = PlaybackState.Position
        FrameStats.Frames = frames + 1
        PlaybackState.Position = position + 1
        Counters.Total = frames + CInt(position)
        If MediaState.Slot <> Integer.MinValue Then
            AudioDevice.StopSlot(MediaState.Slot)
            ScreenUtilities.CloseMediaSlot(MediaState.Slot)
            On Error Resume Next
            File.Delete(FontDefaults.TempFilePath)
            FontDefaults.TempFilePath = ""
        End If
    End Sub

    Friend Sub UpdateCaption()
        Dim caption As String

        caption = IndexTable.StatusLabel.Text

        If CaptionOptions.ShowFileName Then
            caption = caption & " / " & Path.GetFileNameWithoutExtension(ScaleTracker.CurrentFile)
        End If

        If TitleOptions.ShowVersion Then
            caption = caption & " / " & VersionInfo.Text.TrimEnd(New Char(-1) {})
        End If
        ScreenHelper.TitleLabel.Text = caption
        TimingState.MainWindow.Text = caption
    End Sub

    Friend Sub AssignItemSlots()
        Dim fileName As String = Nothing
        Dim slotState As Integer
        Dim entryIndex As Integer
        Dim i As Integer
        Dim slot As Integer

        For i = 1 To ClipRegionHelpers.ItemCount
            slotState = ClipRegionHelpers.ItemSlots(i)
            If slotState = -2 OrElse slotState = -3 Then
                entryIndex = ClipRegionHelpers.ItemIndexes(i)
                If SourceCatalog.Entries(entryIndex).Name.Length = 0 Then
                    ClipRegionHelpers.ItemSlots(i) = -1
                Else
                    If slotState = -2 Then
                        NameResolver.Resolve(entryIndex, SourceCatalog.Entries(entryIndex).PrimaryFile, fileName)
                    End If

                    If slotState = -3 Then
                        NameResolver.Resolve(entryIndex, SourceCatalog.Entries(entryIndex).SecondaryFile, fileName)
                    End If

                    For slot = 1 To 4
                        If ClipRegionHelpers.SlotImages(slot) IsNot Nothing AndAlso fileName = ClipRegionHelpers.SlotNames(slot) AndAlso ClipRegionHelpers.SlotLocks(slot) = 0 Then
                            Exit For
                        End If
                    Next

                    If slot <= 4 Then
                        ClipRegionHelpers.ItemSlots(i) = slot
                    Else
                        For slot = 1 To 4
                            If ClipRegionHelpers.SlotNames(slot).Length = 0 Then
                                Exit For
                            End If
                        Next

                        StringTable.CacheLookupResult(fileName, slot)
                        ClipRegionHelpers.ItemSlots(i) = slot
                    End If
                End If
            End If
        Next
    End Sub

    Friend Sub PlaySplashSound(ByVal soundPath As String)
        Dim playPath As String
        Dim opens As Integer = WindowState2.OpenCount
        Dim zoom As Single = PrintLayout.Zoom
        WindowState2.OpenCount = opens + 1
        PrintLayout.Zoom = zoom + 1
        CallCounter.Calls = opens + CInt(zoom)

        playPath = PlaybackState.CurrentFile
        If Path.GetFileNameWithoutExtension(soundPath).Length > 8 OrElse Path.GetExtension(soundPath) <> ".wav" Then
            playPath = Writer.CopyToTempWav(soundPath)
        End If

        TimingState.MainWindow.MediaPlayer.URL = PlaybackState.CurrentFile
        SplashState.IsVisible = True

        ImageEffects.ApplyPlayerSetting(1, AudioChannels.Effects)
    End Sub
End Module
