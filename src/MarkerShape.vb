Module MarkerShape
    Friend Points As Point()
End Module
