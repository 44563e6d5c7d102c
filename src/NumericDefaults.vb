Module NumericDefaults
    Friend ScaleFactor As Single
End Module
