Imports System.IO

Public Class AudioExportTests
    Private Shared Function SourceFile(ByVal size As Integer) As String
        Dim path As String = System.IO.Path.GetTempFileName()
        Dim data(size - 1) As Byte
        For i As Integer = 0 To size - 1
            data(i) = CByte(i Mod 251)
        Next
        File.WriteAllBytes(path, data)
        Return path
    End Function

    <Fact>
    Public Sub ExportWithoutCodecCopiesTheBlockIntoATempWav()
        Dim source As String = SourceFile(20000)
        Dim success As Boolean, outputPath As String = Nothing
        Using stream As New FileStream(source, FileMode.Open), reader As New BinaryReader(stream)
            AudioUtilities.ExportAudio(stream, reader, False, False, 100, 19000, 0, 0, 0, 0, 0, 0, 0, success, outputPath)
        End Using
        Assert.True(success)
        Assert.Equal(".wav", Path.GetExtension(outputPath))
        Dim expected(18999) As Byte
        Array.Copy(File.ReadAllBytes(source), 100, expected, 0, 19000)
        Assert.Equal(expected, File.ReadAllBytes(outputPath))
        File.Delete(outputPath) : File.Delete(source)
    End Sub

    ' A clip is taken from the requested group's item, and the catalog is closed again
    ' after a found and a missing name (no open handle keeps it from being opened exclusively).
    <Fact>
    Public Sub ClipComesFromTheRequestedGroupAndTheCatalogIsClosed()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim catalog As String = Path.Combine(folder, "audiofile2.dat")
        Using writer As New BinaryWriter(File.Create(catalog))
            writer.Write(System.Text.Encoding.ASCII.GetBytes("GLmediatools/File audio per descrizione comandi"))
            writer.Write(CShort(2))
            ' Groups "a" and "b" each hold an item "x": clips {1, 2} and {3, 4, 5}.
            For Each entry As Short() In {New Short() {81, 82, 85, 2}, New Short() {83, 84, 87, 3}}
                writer.Write(entry(0)) : writer.Write(entry(1)) : writer.Write(1S) : writer.Write(1S)
                writer.Write(CInt(entry(2))) : writer.Write(CInt(entry(3)))
            Next
            writer.Write(System.Text.Encoding.ASCII.GetBytes("axbx"))
            writer.Write(New Byte() {1, 2, 3, 4, 5})
        End Using
        Dim saved() As String = {DrawTileImage.InstallFolder, frameTick.AudioFolder}
        DrawTileImage.InstallFolder = folder : frameTick.AudioFolder = ""
        PathSeparators.GroupNameOffsets = Nothing
        Dim clip As String = Nothing
        ViewerUtilities.ExtractAudioSegment("b-x", clip)
        Assert.Equal(New Byte() {3, 4, 5}, File.ReadAllBytes(clip))
        File.Delete(clip)
        File.Open(catalog, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        ViewerUtilities.ExtractAudioSegment("c-x", clip)
        Assert.Equal("", clip)
        File.Open(catalog, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        PathSeparators.GroupNameOffsets = Nothing
        DrawTileImage.InstallFolder = saved(0) : frameTick.AudioFolder = saved(1)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ExportFailsWhenTheBlockIsShortOrTheEncoderIsNotTheCheckedOne()
        Dim source As String = SourceFile(1000)
        Dim success As Boolean = True, outputPath As String = "x"
        Using stream As New FileStream(source, FileMode.Open), reader As New BinaryReader(stream)
            ' 3003: the source ends before the block does.
            AudioUtilities.ExportAudio(stream, reader, False, False, 0, 5000, 0, 0, 0, 0, 0, 0, 0, success, outputPath)
            Assert.False(success)
            Assert.Equal("", outputPath)
            ' Speex: Debian's speexenc does not have the checked length, so the check stays False.
            success = True
            AudioUtilities.ExportAudio(stream, reader, False, False, 0, 1000, 0, 0, 0, 0, 0, 0, 2, success, outputPath)
            Assert.False(success)
            Assert.Equal("", outputPath)
        End Using
        File.Delete(source)
    End Sub

    <Fact>
    Public Sub WrittenTextReadsBackAndLabelCountsAreChecked()
        Dim text As String = Nothing
        Using stream As New MemoryStream()
            Dim writer As New BinaryWriter(stream)
            ChartDataModule.WriteText(writer, "Ab")
            ChartDataModule.WriteText(writer, Nothing)
            writer.Write(CShort(101))
            stream.Position = 0
            Dim reader As New BinaryReader(stream)
            StringIO.ReadString(reader, text)
            Assert.Equal("Ab", text)
            StringIO.ReadString(reader, text)
            Assert.Equal("", text)
            Dim number As Integer
            Try
                ChartDataModule.ReadLabelStyles(reader, -1)
            Catch
                number = Err.Number
            End Try
            Assert.Equal(4008, number)
        End Using
    End Sub

    <Fact>
    Public Sub EncipheredPartsAreRefusedWithoutTheMakersKey()
        Dim source As String = SourceFile(2000)
        Dim success As Boolean = True, outputPath As String = "x"
        Using stream As New FileStream(source, FileMode.Open), reader As New BinaryReader(stream)
            ' Decoding an audio part deciphers it first; with no key it is refused.
            AudioUtilities.ExportAudio(stream, reader, True, True, 0, 0, 0, 1000, 8000, 1, 16, 0, 0, success, outputPath)
            Assert.False(success)
            Assert.Equal("", outputPath)
            ' The resource block's signature cannot be verified, so loading reports failure.
            TextExporter.OutputStream = stream
            Dim loaded As Boolean = True
            ChartDataModule.LoadResources(loaded)
            Assert.False(loaded)
        End Using
        File.Delete(source)
    End Sub
End Class
