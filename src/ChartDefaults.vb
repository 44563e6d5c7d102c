Module ChartDefaults
    Friend BoundsList As LayoutModule.Bounds()
    Friend FrameColor As Color
End Module
