Module StatusState
    Friend MessageShown As Boolean
End Module
