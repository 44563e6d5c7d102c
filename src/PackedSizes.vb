Module PackedSizes
    Friend Values As Integer()
End Module
