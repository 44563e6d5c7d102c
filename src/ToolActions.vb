Module ToolActions
    ''' <summary>
    ''' Applies tool to the canvas (ClipRegionHelpers.Graphics2) in color at the mouse position
    ''' InputTools.Poll read. Cell tools (2, 3, 6, 8, 10, 12) take the cell's column and row; shape
    ''' tools (5, 7, 9, 11) take the pen width and the shape size. EditTracker.Modified tells
    ''' whether anything changed.
    ''' </summary>
    Friend Sub Apply(ByVal color As Color, ByVal tool As Integer, ByVal first As Integer, ByVal second As Integer)
        Dim mouse As New Point(ClipRegionHelpers.LastMouseX, ClipRegionHelpers.LastMouseY)
        Dim cell As Rectangle
        Dim shape As New Rectangle(mouse.X - second \ 2, mouse.Y - second \ 2, second, second)
        Dim g As Graphics = ClipRegionHelpers.Graphics2
        EditTracker.Modified = False
        If tool = 10 Then
            ' Select: the item under the mouse, or none.
            ClipRegionHelpers.SelectedIndex = ClipRegionHelpers.NoSelection
            If ClipRegionHelpers.ItemBounds Is Nothing Then Exit Sub
            For i As Integer = 1 To ClipRegionHelpers.ItemBounds.GetUpperBound(0)
                If ClipRegionHelpers.ItemBounds(i).Contains(mouse) Then ClipRegionHelpers.SelectedIndex = i
            Next
            ClipRegionHelpers.HasSelection = ClipRegionHelpers.SelectedIndex <> ClipRegionHelpers.NoSelection
            Exit Sub
        End If
        If tool = 12 Then
            ' Colour the selected item.
            If ClipRegionHelpers.SelectedIndex = ClipRegionHelpers.NoSelection Then Exit Sub
            ClipRegionHelpers.ItemColor(ClipRegionHelpers.SelectedIndex) = color.ToArgb()
            EditTracker.Modified = True
            Exit Sub
        End If
        If g Is Nothing Then Exit Sub
        LayoutHelpers.GetCellBounds(first, second, cell)
        Using brush As New SolidBrush(color), pen As New Pen(color, Math.Max(first, 1)), outline As New Pen(color), eraser As New SolidBrush(ThemeColors.Background)
            Select Case tool
                Case 2 : g.FillRectangle(brush, mouse.X, mouse.Y, 1, 1) ' pencil: one pixel
                Case 3 : g.FillRectangle(brush, cell) ' fill the cell
                Case 6 : g.DrawRectangle(outline, cell.X, cell.Y, cell.Width - 1, cell.Height - 1) ' frame the cell
                Case 8 : g.FillRectangle(eraser, cell) ' clear the cell
                Case 5 : g.FillEllipse(brush, shape) ' brush
                Case 7 : g.DrawRectangle(pen, shape)
                Case 9 : g.DrawEllipse(pen, shape)
                Case 11 : g.FillRectangle(eraser, shape) ' eraser
                Case Else : Exit Sub
            End Select
        End Using
        EditTracker.Modified = True
        If TimingState.MainWindow IsNot Nothing Then TimingState.MainWindow.Invalidate(True)
    End Sub
End Module
