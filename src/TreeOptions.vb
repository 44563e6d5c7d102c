Module TreeOptions
    Friend ShowResult As Boolean
End Module
