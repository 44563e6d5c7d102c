Module SymbolSection
    ''' <summary>
    ''' Reads the resource file's symbol catalog, in which TextLayout.LoadRecordsFromStream looks up
    ''' each glyph (GlyphIndex.Find): an Int32 count, then per symbol, in key order, its character
    ''' code and font index (Int32 each), its font name (StringIO.ReadString) and the Int32
    ''' position of its glyph record in the data stream. The tables are 1-based.
    ''' </summary>
    Friend Sub Read(ByVal reader As System.IO.BinaryReader)
        Dim count As Integer = reader.ReadInt32()
        ' A negative count raises 4008 before any table is sized.
        If count < 0 Then Err.Raise(4008)
        ReDim CellValue.Codes(count)
        ReDim ClipRegionHelpers.CachedFontIndexes(count)
        ReDim GraphemeResources.FontNames(count)
        ReDim GlyphOffsets.Offsets(count)
        For i As Integer = 1 To count
            CellValue.Codes(i) = reader.ReadInt32()
            ClipRegionHelpers.CachedFontIndexes(i) = reader.ReadInt32()
            StringIO.ReadString(reader, GraphemeResources.FontNames(i))
            GlyphOffsets.Offsets(i) = reader.ReadInt32()
        Next
    End Sub
End Module
