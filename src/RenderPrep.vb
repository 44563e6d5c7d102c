Module RenderPrep
    ''' <summary>
    ''' Suspends the wait loops' checks while the view repaints; RenderFinish.EndRedraw resumes them.
    ''' </summary>
    Friend Sub BeginRedraw()
        ViewState.IsSuspended = True
    End Sub
End Module
