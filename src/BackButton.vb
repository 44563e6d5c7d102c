Module BackButton
    Friend IsPressed As Boolean
End Module
