Module AnimationCurves
    Friend BlockOffsets As Long()
    Friend Ticks As Long()
End Module
