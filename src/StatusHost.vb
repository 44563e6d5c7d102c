Module StatusHost
    Friend Panel As Panel
End Module
