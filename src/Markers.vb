Module Markers
    ''' <summary>
    ''' Holds 6 elements; SessionInitializer resets indices 1 to 5.
    ''' </summary>
    Friend Positions(5) As Integer
    Friend Bounds As Rectangle
End Module
