Module NoiseSettings
    Friend NoiseLevel As Single
End Module
