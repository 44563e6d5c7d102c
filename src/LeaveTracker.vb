Module LeaveTracker
    Friend Total As Single
End Module
