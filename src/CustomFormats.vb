Module CustomFormats
    Friend FrameSizes As Integer()
End Module
