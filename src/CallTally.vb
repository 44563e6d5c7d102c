Module CallTally
    Friend Calls As Integer
End Module
