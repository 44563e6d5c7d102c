Module RunFlags
    Friend IsCancelled As Boolean
    Friend PlaySound As Boolean
End Module
