Public Class DocumentReadTests
    ' A DGL file that cannot be opened is reported and cleaned up, and every output flag
    ' stays False.
    <Fact>
    Public Sub ReadDglHeaderOfMissingFileReadsNothing()
        Dim legacy, v1, v2, reserved, headerRead, hasPage, pageRead As Boolean
        Dim firstOffset, thirdOffset As Long
        Dim firstLength, firstPalette, thirdLength, thirdPalette As Integer
        Dim firstKind, thirdKind As Short
        Dim revision As Byte
        Dim images As ResourceModule.ImageSet
        headerRead = True
        DglViewerHelpers.ReadDglHeader(IO.Path.Combine(IO.Path.GetTempPath(), "g5b-missing.dgl"), 1, legacy, v1, v2, reserved, headerRead, firstOffset, firstLength, firstPalette, firstKind, thirdOffset, thirdLength, thirdPalette, thirdKind, revision, hasPage, pageRead, images)
        Assert.False(headerRead)
        Assert.False(legacy)
        Assert.False(hasPage)
        Assert.Equal(0, Err.Number)
    End Sub

    ' A legacy file (header kinds 1 and 2) is reported as such and its chunks are not
    ' read: no header is read, nothing fails and the document state is kept.
    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub ReadDglHeaderOfLegacyFileSkipsTheChunks(ByVal kind As Integer)
        Dim legacy, v1, v2, reserved, headerRead, hasPage, pageRead As Boolean
        Dim firstOffset, thirdOffset As Long
        Dim firstLength, firstPalette, thirdLength, thirdPalette As Integer
        Dim firstKind, thirdKind As Short
        Dim revision As Byte = 7
        Dim images As ResourceModule.ImageSet
        VersionPaths2.FormatHeaders = New String() {"DOC/1/", "DOC/2/", "DOC/3/", "OLD/4/"}
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, VersionPaths2.FormatHeaders(kind) & New String("x"c, 1000))
        Dim version As Integer = DocumentState.Version
        DglViewerHelpers.ReadDglHeader(file, 1, legacy, v1, v2, reserved, headerRead, firstOffset, firstLength, firstPalette, firstKind, thirdOffset, thirdLength, thirdPalette, thirdKind, revision, hasPage, pageRead, images)
        IO.File.Delete(file)
        Assert.True(legacy)
        Assert.Equal(kind = 1, v1)
        Assert.Equal(kind = 2, v2)
        Assert.False(headerRead)
        Assert.Equal(7, revision)
        Assert.Equal(version, DocumentState.Version)
    End Sub

    ' The file cache hands out one copy per source, carrying the source's extension, and a
    ' second request for the same source reuses it.
    <Fact>
    Public Sub CacheFileEntryCopiesOnceAndReusesTheCopy()
        Dim source As String = IO.Path.Combine(IO.Path.GetTempPath(), "g5b-cache-source.wav")
        IO.File.WriteAllText(source, "abc")
        Dim ok1, ok2 As Boolean
        Dim path1 As String = Nothing, path2 As String = Nothing
        ImageRenderer2.CacheFileEntry(source, ok1, path1)
        ImageRenderer2.CacheFileEntry(source, ok2, path2)
        Assert.True(ok1 AndAlso ok2)
        Assert.Equal(path1, path2)
        Assert.Equal(".wav", IO.Path.GetExtension(path1))
        Assert.Equal("abc", IO.File.ReadAllText(path1))
        IO.File.Delete(path1)
        IO.File.Delete(source)
    End Sub

    <Fact>
    Public Sub CacheFileEntryFailsWithEmptyPathForAMissingSource()
        Dim ok As Boolean = True
        Dim cached As String = Nothing
        ImageRenderer2.CacheFileEntry(IO.Path.Combine(IO.Path.GetTempPath(), "g5b-no-such.wav"), ok, cached)
        Assert.False(ok)
        Assert.Equal("", cached)
    End Sub
End Class
