Module ImportCodes
    Friend IsImporting As Boolean
End Module
