Module RenderFinish
    ''' <summary>
    ''' The view has just been repainted, so no redraw is pending; the wait loops' checks resume.
    ''' </summary>
    Friend Sub EndRedraw()
        ViewState.NeedsRedraw = False
        ViewState.IsSuspended = False
    End Sub
End Module
