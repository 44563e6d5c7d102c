Module ItemColors
    Friend ColorValues(50) As Integer
End Module
