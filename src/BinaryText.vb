Module BinaryText
    ''' <summary>
    ''' Reads a header of a fixed byte length as ASCII. The NUL bytes that pad a shorter header
    ''' are dropped. A short read raises 3003.
    ''' </summary>
    Friend Sub ReadFixedString(ByVal reader As System.IO.BinaryReader, ByVal length As Integer, ByRef text As String)
        Dim buffer As Byte() = reader.ReadBytes(length)
        If buffer.Length <> length Then Err.Raise(3003)
        text = (New System.Text.ASCIIEncoding()).GetString(buffer).TrimEnd(ChrW(0))
    End Sub
End Module
