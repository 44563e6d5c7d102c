Module ClipTester
    ''' <summary>
    ''' True when any part of the current clip on Graphics2 is visible, so painting inside it shows.
    ''' </summary>
    Friend Sub CheckBackground(ByRef visible As Boolean)
        visible = Not ClipRegionHelpers.Graphics2.IsVisibleClipEmpty
    End Sub
End Module
