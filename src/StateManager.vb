Module StateManager
    ''' <summary>
    ''' Limits drawing on the canvas to region (the draw area inside the clip region).
    ''' </summary>
    Friend Sub ApplyClip(ByVal region As Region)
        ClipRegionHelpers.Graphics2.SetClip(region, Drawing2D.CombineMode.Replace)
    End Sub
End Module
