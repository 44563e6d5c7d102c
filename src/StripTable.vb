Module StripTable
    Friend Positions As Integer()
End Module
