Module PlaybackSettings
    Friend Rate As Double
End Module
