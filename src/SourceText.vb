Module SourceText
    Friend LineCount As Integer
End Module
