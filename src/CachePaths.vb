Module CachePaths
    Friend Targets As String()
End Module
