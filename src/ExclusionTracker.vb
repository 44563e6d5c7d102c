Module ExclusionTracker
    ''' <summary>
    ''' An area drawn in full is taken out of the clip region, so the clipped pass does not draw
    ''' it again.
    ''' </summary>
    Friend Sub Exclude(ByVal drawn As Region)
        If MediaPlayerNative.ClipRegion IsNot Nothing Then MediaPlayerNative.ClipRegion.Exclude(drawn)
    End Sub
End Module
