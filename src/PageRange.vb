Module PageRange
    Friend FirstPage As Integer
End Module
