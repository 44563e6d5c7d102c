Module DepthCounter
    Friend ActiveDeviceId As Integer
    Friend Count As Integer
    Friend CurrentDepth As Integer
    Friend Depth As Integer
    Friend Enabled As Boolean
    Friend FloatingEnabled As Boolean
    Friend FocusCount As Integer
    Friend IsDeepening As Boolean
    Friend IsPlaying As Boolean
    Friend IsShallowing As Boolean
    Friend Level As Integer
    Friend Offsets As Long()
    Friend OriginalNumbers As Integer()
    Friend SelectedId As Integer
    Friend ShowFooter As Boolean
    Friend ShowSidePane As Boolean
    Friend Total As Integer
    Friend UseOverrides As Boolean
End Module
