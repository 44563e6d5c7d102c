Module FramePosition
    Friend Left As Integer
End Module
