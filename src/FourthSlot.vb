Module FourthSlot
    Friend Active As Boolean
End Module
