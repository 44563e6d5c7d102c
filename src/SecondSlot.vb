Module SecondSlot
    Friend Active As Boolean
End Module
