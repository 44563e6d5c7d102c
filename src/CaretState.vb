Module CaretState
    Friend Position As Integer
End Module
