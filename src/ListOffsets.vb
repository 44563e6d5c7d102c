Module ListOffsets
    Friend TopIndex As Integer
End Module
