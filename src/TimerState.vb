Module TimerState
    Friend CheckTimer As Timer
    Friend CheckedFore As Color
    Friend Deadline As Single
    Friend Elapsed As Single
    Friend Label As String
    Friend PaperSizeName As String
    Friend RefreshTimer As Timer
    Friend StartTime As Single
    Friend StopCount As Integer
End Module
