Module PlayerStrings
    Friend Count As Integer
    Friend NoTextAvailable As String
    Friend SessionDataFile1 As String
    ''' <summary>
    ''' SessionFile writes and reads indices 1 to 8.
    ''' </summary>
    Friend SlotTitles(8) As String
End Module
