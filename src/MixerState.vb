Module MixerState
    Friend IsOpen As Boolean
End Module
