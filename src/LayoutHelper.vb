Module LayoutHelper
    ''' <summary>
    ''' The position that centres an item of itemSize in a client area of clientSize.
    ''' </summary>
    Friend Sub CenterInClient(ByVal clientSize As Size, ByVal itemSize As Size, ByRef position As Point)
        position = New Point((clientSize.Width - itemSize.Width) \ 2, (clientSize.Height - itemSize.Height) \ 2)
    End Sub
End Module
