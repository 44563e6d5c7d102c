Module ItemFilter
    ''' <summary>
    ''' True when the style has a non-empty text for the item; items without text are skipped.
    ''' </summary>
    Friend Function HasText(ByVal style As TextRenderModule.ControlStyle, ByVal itemIndex As Integer) As Boolean
        If style.Tooltips Is Nothing OrElse itemIndex > UBound(style.Tooltips) Then Return False
        Return Not String.IsNullOrEmpty(style.Tooltips(itemIndex))
    End Function
End Module
