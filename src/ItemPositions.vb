Module ItemPositions
    Friend Positions(50) As Integer
End Module
