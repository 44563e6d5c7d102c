Module BufferConfig
    Friend CurrentWidth As Integer
    Friend HorizontalValue As Integer
    Friend IsLocked As Boolean
    Friend RequestedWidth As Integer
    Friend Threshold As Single
    Friend WriteCursor As Integer
End Module
