Module ScrollFlags
    Friend IsScrolling As Boolean
End Module
