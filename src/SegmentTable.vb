Module SegmentTable
    Friend Lengths(1999) As Integer
End Module
