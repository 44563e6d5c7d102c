Module HighlightHelper
    ''' <summary>
    ''' Called after focus (1 got, 2 lost) or hover (3 enter, 4 leave) moved to or from ctl. The
    ''' frames are drawn by the owner's Paint handler from hover and focus, so the area around ctl
    ''' is repainted.
    ''' </summary>
    Friend Sub UpdateHighlight(ByVal change As Integer, ByVal ctl As Control, ByVal hover As Control, ByVal focus As Control)
        If change = 1 Then FocusHelper.LastFocused = ctl
        If ctl Is Nothing OrElse ctl.Parent Is Nothing Then Exit Sub
        ctl.Parent.Invalidate(Rectangle.Inflate(ctl.Bounds, FocusPainter.FrameGap + 1, FocusPainter.FrameGap + 1))
    End Sub
End Module
