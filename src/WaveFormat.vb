Module WaveFormat
    Friend IsValid As Boolean
End Module
