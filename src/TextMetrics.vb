Module TextMetrics
    Friend Sub Measure(ByVal bounds As Rectangle, ByRef width As Integer, ByRef height As Integer)
        width = bounds.Width
        height = bounds.Height
    End Sub
End Module
