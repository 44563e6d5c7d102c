Module SlideLayout
    Friend Lengths As Integer()
    Friend RecordCount As Integer
    Friend TranslucentBackground As Color
End Module
