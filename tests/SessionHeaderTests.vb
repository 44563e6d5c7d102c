Public Class SessionHeaderTests
    <Fact>
    Public Sub FixedHeaderDropsPaddingAndRejectsAShortRead()
        Using stream As New System.IO.MemoryStream()
            Dim writer As New System.IO.BinaryWriter(stream)
            HeaderWriter.WriteHeader(writer, "abc/")
            writer.Write(New Byte(3) {})
            stream.Position = 0
            Dim reader As New System.IO.BinaryReader(stream)
            Dim text As String = Nothing
            BinaryText.ReadFixedString(reader, 8, text)
            Assert.Equal("abc/", text)
            Assert.ThrowsAny(Of Exception)(Sub() BinaryText.ReadFixedString(reader, 8, text))
        End Using
    End Sub
End Class
