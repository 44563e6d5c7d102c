Module ProgressDrawing
    ''' <summary>
    ''' Draws the cell's progress bar in bounds: an outline, filled for the share of the cell's 80
    ''' file entries that hold a file.
    ''' </summary>
    Friend Sub DrawProgress(ByVal cellId As Integer, ByVal bounds As Rectangle)
        Dim itemCount As Integer
        Dim bar As New Rectangle(bounds.Left + 2, bounds.Top + bounds.Height \ 4, bounds.Width - 4, bounds.Height \ 2)
        If bar.Width <= 0 OrElse bar.Height <= 0 Then Exit Sub
        ThreadHelper.GetItemCount(cellId, itemCount)
        Using brush As New SolidBrush(ThemeColors.TextColor), pen As New Pen(ThemeColors.TextColor)
            ClipRegionHelpers.Graphics2.FillRectangle(brush, bar.Left, bar.Top, bar.Width * itemCount \ 80, bar.Height)
            ClipRegionHelpers.Graphics2.DrawRectangle(pen, bar)
        End Using
    End Sub
End Module
