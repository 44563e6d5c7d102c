Module PositionInfo
    Friend Text As String
End Module
