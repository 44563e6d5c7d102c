Module RenderOffset
    Friend Amount As Single
    Friend BaseOffset As Integer
    Friend HighlightColor As Color
    Friend IsApplied As Boolean
    Friend Level As Single
    Friend Offset As Single
End Module
