Module FrameSize
    Friend Width As Integer
End Module
