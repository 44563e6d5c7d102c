Module SignalState
    Friend NoiseLevel As Single
End Module
