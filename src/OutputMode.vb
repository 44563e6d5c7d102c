Module OutputMode
    Friend IsLive As Boolean
End Module
