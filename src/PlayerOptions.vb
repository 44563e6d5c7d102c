Module PlayerOptions
    Friend PlayerEnabled As Boolean
End Module
