Module ButtonDefaults
    Friend BlockSizes As Integer()
    Friend FileNotFound As String
    Friend IsPressed As Boolean
End Module
