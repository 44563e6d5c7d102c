Module MeasurementSet
    Friend ButtonBack As Color
    Friend CancelButtonColor As Color
    Friend GuideColor As Color
    Friend Labels As TextRenderModule.LabelStyle()
    Friend LastPage As Integer
    Friend StyleRecordCount As Short
End Module
