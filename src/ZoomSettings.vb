Module ZoomSettings
    Friend Instance As New SliderSetting
    Friend Factor As Single
    Friend MaxZoom As Single
    Friend ScaleFactor As Single
    Friend StepSize As Single
End Module
