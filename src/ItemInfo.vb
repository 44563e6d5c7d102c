Module ItemInfo
    Friend Index As Integer
End Module
