Module HeaderTable
    Friend Sizes As Integer()
End Module
