Module SessionOptions
    Friend AutoStart As Boolean
End Module
