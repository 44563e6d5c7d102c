Module LastSessionPaths
    Friend DataFolder As String
End Module
