Module AudioLayout
    Friend Offsets As Integer()
End Module
