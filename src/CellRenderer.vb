Module CellRenderer
    ''' <summary>
    ''' Draws text into the layout rectangle. The font, brush and format stay the caller's, who
    ''' disposes them.
    ''' </summary>
    Friend Sub DrawCellText(ByVal g As Graphics, ByVal text As String, ByVal textFont As Font, ByVal brush As Brush, ByVal layout As RectangleF, ByVal format As StringFormat)
        g.DrawString(text, textFont, brush, layout, format)
    End Sub

    ''' <summary>
    ''' The width and height of cell cellIndex (ClipRegionHelpers.CellBounds).
    ''' </summary>
    Friend Sub GetCellSize(ByVal cellIndex As Integer, ByRef width As Integer, ByRef height As Integer)
        width = ClipRegionHelpers.CellBounds(cellIndex).Width
        height = ClipRegionHelpers.CellBounds(cellIndex).Height
    End Sub

    ''' <summary>
    ''' The first item shown in the list (ListCache.TopIndex).
    ''' </summary>
    Friend Sub GetFirstVisibleIndex(ByRef firstIndex As Integer)
        firstIndex = ListCache.TopIndex
    End Sub

    ''' <summary>
    ''' The largest size of SizePresets.Standard's shape that fits the form's client area.
    ''' </summary>
    Friend Sub ComputeSize(ByVal form As Form, ByRef size As Size)
        Dim standard As Size = SizePresets.Standard
        Dim area As Size = form.ClientSize
        If standard.Width <= 0 OrElse standard.Height <= 0 Then
            size = area
            Exit Sub
        End If
        Dim scale As Double = Math.Min(area.Width / standard.Width, area.Height / standard.Height)
        size = New Size(CInt(standard.Width * scale), CInt(standard.Height * scale))
    End Sub

    ''' <summary>
    ''' How many of the selection flags 1 to PixelCount are checked; the status notice is given
    ''' once all are.
    ''' </summary>
    Friend Sub CountCheckedItems(ByRef checkedCount As Integer)
        checkedCount = 0
        If ClipRegionHelpers.Checked Is Nothing Then Exit Sub
        For i As Integer = 1 To Math.Min(ClipRegionHelpers.PixelCount, ClipRegionHelpers.Checked.GetUpperBound(0))
            If ClipRegionHelpers.Checked(i) Then checkedCount += 1
        Next
    End Sub

    ''' <summary>
    ''' Shows percent done in status line 2.
    ''' </summary>
    Friend Sub ReportProgress(ByVal percent As Integer)
        StatusLine.Update(2, Nothing, percent.ToString() & "%", Nothing, Nothing, Nothing)
    End Sub
End Module
