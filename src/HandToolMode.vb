Module HandToolMode
    Friend IsActive As Boolean
End Module
