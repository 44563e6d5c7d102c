Module EffectState
    Friend Index As Integer
End Module
