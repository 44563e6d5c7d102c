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
End Module
