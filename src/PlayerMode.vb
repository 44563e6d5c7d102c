Module PlayerMode
    Friend Current As Integer
End Module
