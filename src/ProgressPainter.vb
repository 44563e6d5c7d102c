Module ProgressPainter
    ''' <summary>
    ''' Fills panel from the left in proportion to elapsed of limit; style 2 fills in the
    ''' highlight colour on the control colour.
    ''' </summary>
    Friend Sub Draw(ByVal style As Integer, ByVal elapsed As Integer, ByVal limit As Integer, ByVal panel As Control, ByVal g As Graphics)
        Dim area As Rectangle = panel.ClientRectangle
        Dim filled As Integer = area.Width
        If limit > 0 Then filled = CInt(Math.Min(1.0, Math.Max(0.0, elapsed / limit)) * area.Width)
        Using back As New SolidBrush(SystemColors.Control), bar As New SolidBrush(If(style = 2, SystemColors.Highlight, SystemColors.ControlDark))
            g.FillRectangle(back, area)
            g.FillRectangle(bar, New Rectangle(area.Left, area.Top, filled, area.Height))
        End Using
    End Sub
End Module
