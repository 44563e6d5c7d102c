Module CachePaths
    Friend Targets(9) As String
End Module
