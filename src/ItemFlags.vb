Module ItemFlags
    Friend FlagValues(50) As Integer
End Module
