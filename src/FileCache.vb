Module FileCache
    Friend SourcePaths(9) As String
End Module
