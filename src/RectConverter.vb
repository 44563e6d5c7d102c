Module RectConverter
    Friend Sub ToRectangle(ByVal source As RectangleF, ByRef target As Rectangle)
        target = Rectangle.Round(source)
    End Sub
End Module
