Module AudioInterop
    Friend DeviceName As String
    Friend FileName As String
    Friend HalfWidth As Integer
    Friend IsMuted As Boolean
    Friend OverlayForm As Form
    Friend PanelBounds As Rectangle
    Friend SelectedPath As String
    Friend SliderAnchor As Rectangle
    Friend SliderBounds As Rectangle
End Module
