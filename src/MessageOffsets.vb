Module MessageOffsets
    Friend Offsets As Long()
End Module
