Module VersionTable
    Friend Revision As Integer
End Module
