Module RectangleHelpers
    ''' <summary>
    ''' Shrinks the rectangle by amount on every side.
    ''' </summary>
    Friend Sub Deflate(ByVal amount As Integer, ByRef rect As Rectangle)
        rect.Inflate(-amount, -amount)
    End Sub
End Module
