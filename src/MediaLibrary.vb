Module MediaLibrary
    Friend Structure MediaEntry
        Friend FileName As String
        Friend SpeedPercent As Integer
        Friend SpeedBase As Integer
        Friend StartTime As Double
        Friend EndTime As Double
    End Structure

    Friend Items() As MediaEntry
End Module
