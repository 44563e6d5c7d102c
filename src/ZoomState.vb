Module ZoomState
    Friend CurrentScale As Single
    Friend Enabled As Boolean
    Friend Factor As Single
    Friend IsZoomed As Boolean
    Friend IsZooming As Boolean

    ''' <summary>
    ''' Back to the unzoomed view: scale and factor 1, no zoom under way.
    ''' </summary>
    Friend Sub Reset()
        CurrentScale = 1.0F
        Factor = 1.0F
        IsZoomed = False
        IsZooming = False
    End Sub
End Module
