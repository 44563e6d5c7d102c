Module FrameOffset
    Friend X As Integer
    Friend Y As Integer
End Module
