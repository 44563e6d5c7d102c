Module FrameDrawing
    ''' <summary>
    ''' One edge of a sunken or raised frame on the canvas: the top and left sides in the first
    ''' colour, the bottom and right sides in the second.
    ''' </summary>
    Friend Sub DrawEdge(ByVal topLeft As Color, ByVal bottomRight As Color, ByVal bounds As Rectangle)
        Dim right As Integer = bounds.Right - 1
        Dim bottom As Integer = bounds.Bottom - 1
        Using edgePen As New Pen(topLeft)
            ClipRegionHelpers.Graphics2.DrawLine(edgePen, bounds.Left, bottom, bounds.Left, bounds.Top)
            ClipRegionHelpers.Graphics2.DrawLine(edgePen, bounds.Left, bounds.Top, right, bounds.Top)
        End Using
        Using edgePen As New Pen(bottomRight)
            ClipRegionHelpers.Graphics2.DrawLine(edgePen, right, bounds.Top, right, bottom)
            ClipRegionHelpers.Graphics2.DrawLine(edgePen, right, bottom, bounds.Left, bottom)
        End Using
    End Sub
End Module
