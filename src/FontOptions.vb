Module FontOptions
    Friend UseSaved As Boolean
End Module
