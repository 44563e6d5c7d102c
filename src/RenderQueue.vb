Module RenderQueue
    ''' <summary>
    ''' Runs the repaint that waits for the check timer (ClipRegionHelpers.PendingRefresh) now,
    ''' so nothing queued is painted later over what follows.
    ''' </summary>
    Friend Sub Flush()
        If Not ClipRegionHelpers.PendingRefresh Then Exit Sub
        ClipRegionHelpers.PendingRefresh = False
        DisplayRefresher.Run()
    End Sub
End Module
