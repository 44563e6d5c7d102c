Module MediaState
    Friend IsLoaded As Boolean
    Friend IsStreaming As Boolean
    Friend MciEnabled As Boolean
    Friend Slot As Integer
    Friend Tick As Integer
End Module
