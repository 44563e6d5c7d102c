Module LinkValues
    Friend Items As Integer()
End Module
