Module MarkValues
    Friend Items As Integer()
End Module
