Module TextExporter
    Friend IsWriting As Boolean
    Friend OutputStream As IO.FileStream
End Module
