Module TextIds
    Friend LoadFailed As Integer
End Module
