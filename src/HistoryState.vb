Module HistoryState
    Friend Position As Integer
End Module
