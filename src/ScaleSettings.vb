Module ScaleSettings
    Friend PageScale As Single
End Module
