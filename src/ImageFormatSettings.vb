Module ImageFormatSettings
    Friend BytesWritten As Integer
    Friend IsCompressed As Boolean
    Friend IsMultiPage As Boolean
    Friend PageOffset As Integer
    Friend StripOffsets As Integer()
End Module
