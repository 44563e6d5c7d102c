Module PreviewSettings
    Friend Instance As New SliderSetting
    Friend EventCount As Integer
    Friend FrameTop As Integer
    Friend HighlightColor As Color
    Friend LoadCount As Integer
    Friend Mode As Integer
    Friend MoveCount As Integer
    Friend Offset As Integer
    Friend Revision As Integer
    Friend ScreenArea As Rectangle
    Friend ScreenBounds As Rectangle
    Friend SensorArea As Rectangle
    Friend ShadowOffsetY As Integer
    Friend TargetShiftY As Integer
    Friend UpdateCount As Integer
    Friend WorkArea As Rectangle
    Friend Zoom As Integer
End Module
