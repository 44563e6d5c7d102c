Module ItemTable
    Friend NameLengths As Short()
End Module
