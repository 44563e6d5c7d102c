Module ColorIO
    ''' <summary>
    ''' A colour is stored as its Int32 ARGB value.
    ''' </summary>
    Friend Sub ReadColor(ByVal reader As System.IO.BinaryReader, ByRef value As Color)
        value = Color.FromArgb(reader.ReadInt32())
    End Sub
End Module
