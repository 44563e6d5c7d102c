Module MciNative
    Friend TransitionWidth As Integer
End Module
