Module GroupTable
    Friend NameLengths As Short()
End Module
