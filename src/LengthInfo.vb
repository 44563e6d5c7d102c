Module LengthInfo
    Friend Text As String
End Module
