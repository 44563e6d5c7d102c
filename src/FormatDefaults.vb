Module FormatDefaults
    Friend FrameSize As Integer
End Module
