Module RegionRenderer2
    ''' <summary>
    ''' A one-pixel border just inside bounds.
    ''' </summary>
    Friend Sub DrawBorder(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal color As Color)
        Using borderPen As New Pen(color)
            graphics.DrawRectangle(borderPen, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
        End Using
    End Sub
End Module
