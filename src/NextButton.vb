Module NextButton
    Friend IsPressed As Boolean
End Module
