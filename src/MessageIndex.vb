Module MessageIndex
    Friend Names As String()
End Module
