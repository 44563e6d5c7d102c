Module VideoCatalog
    Friend FileCount As Integer
End Module
