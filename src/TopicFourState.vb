Module TopicFourState
    Friend Selected As Boolean
End Module
