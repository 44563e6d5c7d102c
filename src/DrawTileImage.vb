Module DrawTileImage
    Friend Busy As Boolean
    Friend CheckedBack As Color
    Friend Enabled As Boolean
    Friend gblnInVB As Boolean
    Friend InstallFolder As String
    Friend IsActive As Boolean
    Friend IsBusy As Boolean
    Friend IsDrawing As Boolean
    Friend IsSuspended As Boolean
    Friend IsTiled As Boolean
    Friend IsVisualized As Boolean
    Friend NeedsRedraw As Boolean
    Friend PlayerOneActive As Boolean
    Friend ShowErrors As Boolean
    Friend Suppressed As Boolean
    Friend Suspended As Boolean
    Friend UseConfiguration As Boolean
    Friend UseScreenControl As Boolean
    Friend UseSecondScreen As Boolean
End Module
