Module StringIO
    ''' <summary>
    ''' Reads what ChartDataModule.WriteText writes: an Int32 byte count, then that many UTF-16LE
    ''' bytes. A count of 0 gives "". A short read raises 3003.
    ''' </summary>
    Friend Sub ReadString(ByVal reader As System.IO.BinaryReader, ByRef text As String)
        Dim byteCount As Integer = reader.ReadInt32()
        Dim buffer As Byte() = reader.ReadBytes(byteCount)
        If buffer.Length <> byteCount Then Err.Raise(3003)
        text = (New System.Text.UnicodeEncoding()).GetString(buffer)
    End Sub
End Module
