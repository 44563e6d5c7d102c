Module ScrollCounter
    Friend Value As Integer
End Module
