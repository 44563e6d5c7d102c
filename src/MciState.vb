Module MciState
    Friend Ready As Boolean
End Module
