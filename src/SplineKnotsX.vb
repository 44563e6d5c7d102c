Module SplineKnotsX
    Friend Caption As String
    Friend Coefficients As Single()
    Friend FirstKnot As Integer
    Friend InputStream As IO.Stream
    Friend Label As String
    Friend Reader As IO.BinaryReader
    Friend SeveralItemsSpecial As String
End Module
