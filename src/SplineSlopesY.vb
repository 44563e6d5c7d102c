Module SplineSlopesY
    Friend FirstSlope As Integer
    Friend TempY As Single()
End Module
