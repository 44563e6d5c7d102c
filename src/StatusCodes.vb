Module StatusCodes
    Friend Current As Integer
End Module
