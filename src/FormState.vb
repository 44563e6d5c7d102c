Module FormState
    Friend CloseRequested As Boolean
End Module
