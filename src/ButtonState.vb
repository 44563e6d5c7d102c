Module ButtonState
    Friend CallCount As Integer
End Module
