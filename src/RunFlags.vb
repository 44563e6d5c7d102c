Module RunFlags
    Friend IsCancelled As Boolean
End Module
