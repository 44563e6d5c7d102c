Module ScrollOptions
    Friend Inclusive As Boolean
End Module
