Module ZoomView
    ''' <summary>
    ''' Takes the zoom factor into the view and marks it for redrawing.
    ''' </summary>
    Friend Sub Apply()
        ViewState.CurrentZoom = DisplaySettings.ZoomFactor
        ViewState.NeedsRedraw = True
    End Sub
End Module
