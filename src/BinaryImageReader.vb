Module BinaryImageReader
    ''' <summary>
    ''' Reads what BinaryImageWriter.WriteImage writes. A count of 0 gives Nothing; a short read
    ''' raises 3003.
    ''' </summary>
    Friend Sub ReadImage(ByVal reader As System.IO.BinaryReader, ByRef image As Image)
        Dim byteCount As Integer = reader.ReadInt32()
        If byteCount = 0 Then
            image = Nothing
            Exit Sub
        End If
        Dim buffer As Byte() = reader.ReadBytes(byteCount)
        If buffer.Length <> byteCount Then Err.Raise(3003)
        ' The stream must stay open for the bitmap's lifetime, so it is not disposed here.
        image = New Bitmap(New System.IO.MemoryStream(buffer))
    End Sub
End Module
