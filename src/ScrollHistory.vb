Module ScrollHistory
    Friend PreviousVerticalValue As Integer
End Module
