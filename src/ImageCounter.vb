Module ImageCounter
    Friend ChangingVolume As Integer
    Friend Count As Integer
    Friend Total As Integer
    Friend Value As Integer
End Module
