Module ChartLayout
    Friend Connected As Boolean
    Friend FitsScreen As Boolean
    Friend ForceRedraw As Boolean
    Friend IsAnimated As Boolean
    Friend IsCompact As Boolean
    Friend LayoutVersion As Integer
    Friend MinValueIndex As Integer
    Friend Miniature As Boolean
    Friend Suppressed As Boolean
    Friend UseCustomBounds As Boolean
End Module
