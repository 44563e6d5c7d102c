Module ZoomState
    Friend CurrentScale As Single
    Friend Enabled As Boolean
    Friend Factor As Single
    Friend IsZoomed As Boolean
    Friend IsZooming As Boolean
End Module
