Module AutoPlay
    Friend IsEnabled As Boolean
End Module
