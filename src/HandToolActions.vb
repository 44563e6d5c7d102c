Module HandToolActions
    ''' <summary>
    ''' Enters the fourth display mode.
    ''' </summary>
    Friend Sub SetMode(ByVal selectTree As Boolean, ByVal showSelected As Boolean)
        ObjectMoveActions.EnterMode(4, selectTree, showSelected)
    End Sub
End Module
