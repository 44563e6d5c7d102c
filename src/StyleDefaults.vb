Module StyleDefaults
    Friend Emphasis As Integer
End Module
