''' <summary>
''' The clock of the point regions: it can be paused, and its offset is the current region's slot in
''' each group of five points (ClipRegionHelpers.CurrentRegion).
''' </summary>
Friend Class RegionClock
    Friend Paused As Boolean

    Friend Sub SetPaused(ByVal paused As Boolean)
        Me.Paused = paused
    End Sub

    Friend Function GetOffset() As Integer
        Return ClipRegionHelpers.CurrentRegion Mod 5
    End Function
End Class
