Module HeaderWriter
    ''' <summary>
    ''' Writes the header text as ASCII bytes; BinaryText.ReadFixedString reads it back.
    ''' </summary>
    Friend Sub WriteHeader(ByVal writer As System.IO.BinaryWriter, ByVal header As String)
        writer.Write((New System.Text.ASCIIEncoding()).GetBytes(header))
    End Sub
End Module
