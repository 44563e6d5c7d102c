Module FocusPainter
    Friend Const FrameGap As Integer = 2

    ''' <summary>
    ''' Draws a frame just outside ctl on its parent: kind 1 the focus frame, kind 2 the hover
    ''' frame, which is dashed when ctl also has the focus so both stay visible.
    ''' </summary>
    Friend Sub Draw(ByVal kind As Integer, ByVal g As Graphics, ByVal ctl As Control, ByVal focus As Control)
        Dim frame As Rectangle = Rectangle.Inflate(ctl.Bounds, FrameGap, FrameGap)
        frame.Width -= 1
        frame.Height -= 1
        Using framePen As New Pen(If(kind = 1, SystemColors.Highlight, SystemColors.HotTrack))
            If kind = 2 AndAlso ctl Is focus Then framePen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawRectangle(framePen, frame)
        End Using
    End Sub
End Module
