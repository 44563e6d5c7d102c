Public Class LibraryTests
    Private Shared Sub WriteText(ByVal writer As System.IO.BinaryWriter, ByVal text As String)
        Dim bytes As Byte() = (New System.Text.UnicodeEncoding()).GetBytes(text)
        writer.Write(bytes.Length)
        writer.Write(bytes)
    End Sub

    <Fact>
    Public Sub FolderTreeNestsNodesByLevelAndRejectsABadCount()
        Using stream As New System.IO.MemoryStream()
            Dim writer As New System.IO.BinaryWriter(stream)
            writer.Write(2)
            WriteText(writer, "Root") : WriteText(writer, "") : writer.Write(CShort(0))
            WriteText(writer, "Child") : WriteText(writer, "tag") : writer.Write(CShort(1)) : writer.Write(CShort(0))
            writer.Write(0)
            For i As Integer = 1 To 9 : writer.Write(CShort(i)) : Next
            writer.Write(1001)
            stream.Position = 0
            Dim reader As New System.IO.BinaryReader(stream)
            Dim tree As New TreeView()
            Dim depth As Integer
            LibraryData.ReadFolderTree(reader, 3, tree, depth)
            Assert.Equal("Child", tree.Nodes(0).Nodes(0).Text.TrimEnd())
            Assert.Equal(1, depth)
            Dim e As Exception = Xunit.Record.Exception(Sub() LibraryData.ReadFolderTree(reader, 3, tree, depth))
            Assert.Equal(4004, Microsoft.VisualBasic.Information.Err().Number)
        End Using
    End Sub

    <Fact>
    Public Sub SignedDataIsRefusedWithoutTheMakersKey()
        Dim path As String = System.IO.Path.GetTempFileName()
        System.IO.File.WriteAllBytes(path, New Byte(199) {})
        SignatureKeys.RsaProvider = Nothing
        Dim data As System.IO.MemoryStream = Nothing
        Using source As New System.IO.FileStream(path, System.IO.FileMode.Open)
            Xunit.Record.Exception(Sub() LibraryData.ReadSignedData(source, 0, 128, 300, data))
            Assert.Equal(1001, Microsoft.VisualBasic.Information.Err().Number)
            Xunit.Record.Exception(Sub() LibraryData.ReadSignedData(source, 0, 128, 72, data))
            Assert.Equal(1003, Microsoft.VisualBasic.Information.Err().Number)
        End Using
        Assert.Null(data)
    End Sub

    <Fact>
    Public Sub VerifiedBlockIsRefusedWithoutTheMakersKey()
        Dim path As String = System.IO.Path.GetTempFileName()
        System.IO.File.WriteAllBytes(path, New Byte(199) {})
        SignatureHost.RsaProvider = Nothing
        Dim block As System.IO.MemoryStream = Nothing
        Using source As New System.IO.FileStream(path, System.IO.FileMode.Open)
            Xunit.Record.Exception(Sub() MiscUtilities.ExtractVerifiedBlock(source, 0, 0, 1, 0, 0, 0, 0, 0, 72, 0, 0, block))
            Assert.Equal(1003, Microsoft.VisualBasic.Information.Err().Number)
        End Using
        Assert.Null(block)
    End Sub
End Class
