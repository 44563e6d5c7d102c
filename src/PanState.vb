Module PanState
    ''' <summary>
    ''' Takes the view back to its unpanned place: no horizontal or vertical scroll offset.
    ''' </summary>
    Friend Sub Reset()
        ClipRegionHelpers.ScrollX = 0
        ClipRegionHelpers.ScrollY = 0
    End Sub
End Module
