Module ShapeTable
    Friend Kinds As Integer()
End Module
