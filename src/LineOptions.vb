Module LineOptions
    Friend Enabled As Boolean
End Module
