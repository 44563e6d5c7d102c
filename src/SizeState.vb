Module SizeState
    Friend CurrentHeight As Integer
End Module
