Module CaptionTables
    Friend Offsets As Integer()
End Module
