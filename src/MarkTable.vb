Module MarkTable
    Friend Kinds As Integer()
End Module
