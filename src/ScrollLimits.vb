Module ScrollLimits
    Friend Minimum As Integer
End Module
