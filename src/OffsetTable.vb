Module OffsetTable
    Friend Offsets As Integer()
End Module
