Module WindowPositions
    Friend HelpBounds As Rectangle
End Module
