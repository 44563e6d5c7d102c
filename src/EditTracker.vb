Module EditTracker
    Friend Modified As Boolean
End Module
