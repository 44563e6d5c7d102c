Module WindowSettings
    Friend CaptionIndex As Integer
End Module
