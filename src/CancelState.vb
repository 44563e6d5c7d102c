Module CancelState
    Friend IsCancelled As Boolean
End Module
