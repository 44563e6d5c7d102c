Module MeasurementSet
    Friend ButtonBack As Color
    Friend CancelButtonColor As Color
    Friend GuideColor As Color
    Friend Labels As TextRenderModule.LabelStyle()
    Friend SampleIndex As Integer
    Friend SampleTotal As Short
End Module
