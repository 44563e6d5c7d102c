Module CellTable
    Friend Structure CellEntry
        Friend IsAlternate As Boolean
        Friend StartPosition As Double
    End Structure

    Friend Cells() As CellEntry
End Module
