Module PathPoints
    Friend Xs As Single()
End Module
