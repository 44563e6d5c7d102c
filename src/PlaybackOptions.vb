Module PlaybackOptions
    Friend AutoPlay As Boolean
    Friend HiddenMode As Integer
End Module
