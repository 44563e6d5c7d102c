Module AppOptions
    Friend ShowScreenInfo As Boolean
    Friend Volume As Integer
End Module
