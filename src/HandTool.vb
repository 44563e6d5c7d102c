''' <summary>
''' The hand tool, which drags the view.
''' </summary>
Friend Class HandTool
    ''' <summary>
    ''' While the hand tool drags (DragState.IsDragging) no row is marked as a move start (-1);
    ''' otherwise row stays as it is.
    ''' </summary>
    Friend Sub AdjustIndex(ByRef row As Integer)
        If DragState.IsDragging Then row = -1
    End Sub
End Class
