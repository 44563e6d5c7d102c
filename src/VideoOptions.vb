Module VideoOptions
    Friend ShowVideoPane As Boolean
End Module
