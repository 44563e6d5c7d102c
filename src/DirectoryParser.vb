Module DirectoryParser
    ''' <summary>
    ''' Copies one verified section of a signed block (its entries and the extra bytes after them)
    ''' from offset into the output stream.
    ''' </summary>
    Friend Sub ExtractEntries(ByVal block() As Byte, ByVal entryCount As Integer, ByVal offset As Long, ByVal length As Integer, ByVal extraLength As Short, ByVal output As IO.MemoryStream)
        If offset + length + extraLength > block.Length Then Err.Raise(1001)
        output.Write(block, CInt(offset), length + extraLength)
    End Sub
End Module
