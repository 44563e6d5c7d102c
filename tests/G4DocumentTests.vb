Public Class G4DocumentTests
    Private Shared Function ReaderOver(ByVal text As String) As System.IO.BinaryReader
        Return New System.IO.BinaryReader(New System.IO.MemoryStream((New System.Text.ASCIIEncoding()).GetBytes(text)))
    End Function

    <Fact>
    Public Sub HeaderCheckGivesTheMatchingIndexOrMinusOne()
        Dim headers() As String = {"OLD/1/", "DOC/2/", "DOC/3/"}
        Dim kind, lastIndex As Integer
        Dim reader As System.IO.BinaryReader = ReaderOver("DOC/3/rest")
        HeaderChecker.CheckHeader(reader, headers, kind, lastIndex)
        Assert.Equal(2, kind)
        Assert.Equal(2, lastIndex)
        Assert.Equal(6L, reader.BaseStream.Position)

        HeaderChecker.CheckHeader(ReaderOver("XYZ/3/rest"), headers, kind, lastIndex)
        Assert.Equal(-1, kind)
        HeaderChecker.CheckHeader(ReaderOver("DO"), headers, kind, lastIndex)
        Assert.Equal(-1, kind)
        HeaderChecker.CheckHeader(ReaderOver("DOC/3/"), Nothing, kind, lastIndex)
        Assert.Equal(-1, kind)
    End Sub

    <Fact>
    Public Sub EncipheredDocumentsAreRefusedWithoutTheMakersCipher()
        CipherSettings.Algorithm = Nothing
        Dim canRead As Boolean = True
        EncryptionCheck.CanRead(canRead)
        Assert.False(canRead)
    End Sub

    <Fact>
    Public Sub ItemCountRunsToTheLastUsedSlot()
        Array.Clear(ItemTexts.Titles, 0, ItemTexts.Titles.Length)
        ItemTexts.Titles(1) = "a"
        ItemTexts.Titles(3) = "c"
        Dim count As Integer
        ItemCounter.GetItemCount(count)
        Assert.Equal(3, count)
        Array.Clear(ItemTexts.Titles, 0, ItemTexts.Titles.Length)
        ItemCounter.GetItemCount(count)
        Assert.Equal(0, count)
    End Sub
End Class
