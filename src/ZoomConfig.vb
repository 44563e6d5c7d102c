Module ZoomConfig
    Friend RequestedZoom As Single
End Module
