Module ItemSizing
    Friend Extent As Single
    Friend FrameOffset As Integer
    Friend IsFixed As Boolean
    Friend IsMapMode As Boolean
    Friend IsPlaying As Boolean
    Friend ItemHeight As Integer
    Friend Padding As Single
    Friend ScrollCount As Single
    Friend ShadowWidth As Integer
    Friend SkipDrawing As Boolean
    Friend StepSize As Single
End Module
