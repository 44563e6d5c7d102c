Module DisplayOptions
    Friend AutoRedraw As Boolean
End Module
