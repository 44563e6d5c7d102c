Module HeaderChecker
    ''' <summary>
    ''' Compares the start of the stream with each known header in turn. kind is the index of the
    ''' header that matches (the reader then stands just after it), or -1 when none does;
    ''' lastIndex is the list's last index.
    ''' </summary>
    Friend Sub CheckHeader(ByVal reader As System.IO.BinaryReader, ByVal headers() As String, ByRef kind As Integer, ByRef lastIndex As Integer)
        kind = -1
        lastIndex = -1
        If headers Is Nothing Then Exit Sub
        lastIndex = headers.Length - 1
        For index As Integer = 0 To lastIndex
            reader.BaseStream.Position = 0
            Dim buffer As Byte() = reader.ReadBytes(headers(index).Length)
            If (New System.Text.ASCIIEncoding()).GetString(buffer) = headers(index) Then
                kind = index
                Exit Sub
            End If
        Next
    End Sub
End Module
