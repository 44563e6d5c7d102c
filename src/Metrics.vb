Module Metrics
    Friend Weight As Single
End Module
