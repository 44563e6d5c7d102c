Module MarkerLabels
    ''' <summary>
    ''' Holds 6 elements; SessionInitializer resets indices 1 to 5.
    ''' </summary>
    Friend Texts(5) As String
End Module
