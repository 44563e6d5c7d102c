Module FrameLimits
    Friend CyclesPerFrame As Integer
End Module
