Module TopicTwoState
    Friend Selected As Boolean
End Module
