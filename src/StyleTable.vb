Module StyleTable
    Friend Count As Integer
End Module
