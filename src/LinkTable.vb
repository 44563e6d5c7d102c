Module LinkTable
    Friend Dirty As Boolean
    Friend Kinds As Integer()
End Module
