Module ThreadHelper
    ''' <summary>
    ''' Sizes the glyph cache tables to hold entries 1 to count, keeping what they hold.
    ''' </summary>
    Friend Sub EnsureCapacity(ByVal count As Integer)
        ReDim Preserve GlyphFonts.FontIndexes(count)
        ReDim Preserve GlyphFontNames.Names(count)
        ReDim Preserve PathSeparators.Codes(count)
        ReDim Preserve GlyphWidths.Values(count)
        ReDim Preserve GlyphHeights.Values(count)
        ReDim Preserve GlyphOffsetX.Values(count)
        ReDim Preserve GlyphOffsetY.Values(count)
        ReDim Preserve GlyphAdvance.Values(count)
        ReDim Preserve GlyphAdvance.Styles(count)
    End Sub

    ''' <summary>
    ''' Adds clip, the part of region regionIndex just drawn, to the area to repaint
    ''' (ClipRegionHelpers.DirtyRegion). clip is copied, not kept.
    ''' </summary>
    Friend Sub QueueRegion(ByVal regionIndex As Integer, ByVal clip As Region)
        If ClipRegionHelpers.DirtyRegion Is Nothing Then
            ClipRegionHelpers.DirtyRegion = clip.Clone()
        Else
            ClipRegionHelpers.DirtyRegion.Union(clip)
        End If
    End Sub

    ''' <summary>
    ''' Chooses which of the document's keys the next StreamDecoder.Attach deciphers with.
    ''' </summary>
    Friend Sub SelectKey(ByVal index As Integer)
        CryptoState.KeyIndex = index
    End Sub

    ''' <summary>
    ''' Waits the given milliseconds while the window messages that are pending get processed, so
    ''' a form being loaded (SecureStreamState.HostForm) can paint before its setup goes on.
    ''' </summary>
    Friend Sub Pause(ByVal milliseconds As Integer)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If clock.ElapsedMilliseconds >= milliseconds Then Exit Do
            Threading.Thread.Sleep(1)
        Loop
    End Sub

    ''' <summary>
    ''' The number of files cell cellId lists: the entries 1 to 80 of its ToolbarStrings.FileNames
    ''' that name a file (TalkingBookTools.CountValidSlots counts the slots they fill).
    ''' </summary>
    Friend Sub GetItemCount(ByVal cellId As Integer, ByRef itemCount As Integer)
        itemCount = 0
        For i As Integer = 1 To 80
            If ToolbarStrings.FileNames(cellId).FileName(i) <> 0 Then itemCount += 1
        Next
    End Sub
End Module
