Module VersionInfo
    Friend Text As String
End Module
