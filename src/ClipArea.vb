Module ClipArea
    ''' <summary>
    ''' Limits drawing on Graphics2 to the box from (x1, y1) to (x2, y2).
    ''' </summary>
    Friend Sub SetBounds(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        ClipRegionHelpers.Graphics2.SetClip(RectangleF.FromLTRB(x1, y1, x2, y2))
    End Sub
End Module
