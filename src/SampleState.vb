Module SampleState
    Friend CurrentSample As Integer
End Module
