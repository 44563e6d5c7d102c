Module BackBuffer
    Friend Canvas As Graphics
End Module
