Module SliderValues
    Friend Labels(16) As String
End Module
