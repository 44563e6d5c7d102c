Module NameTable
    Friend NameLengths As Integer()
End Module
