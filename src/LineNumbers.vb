Module LineNumbers
    Friend Values As Integer()
End Module
