Module ArrowLeftState
    Friend IsDown As Boolean
End Module
