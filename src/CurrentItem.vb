Module CurrentItem
    Friend Title As String
End Module
