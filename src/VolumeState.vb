Module VolumeState
    Friend AppliedVolume As Integer
End Module
