Module NoiseTracker
    Friend NoiseLevel As Integer
End Module
