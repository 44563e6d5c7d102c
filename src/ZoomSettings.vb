Module ZoomSettings
    ''' <summary>
    ''' The slider sets the zoom level as the zoom meter does; a level past the slider's 0 to 16
    ''' shows at its end.
    ''' </summary>
    Friend Instance As New SliderSetting(Function() Math.Min(16, Math.Max(0, ClipRegionHelpers.ZoomLevel)), AddressOf PageCacheTools.SetZoomLevel)
    Friend Factor As Single
    Friend MaxZoom As Single
    Friend ScaleFactor As Single
    Friend StepSize As Single
End Module
