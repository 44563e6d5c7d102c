Module SurfaceTools
    ''' <summary>
    ''' Redraws the main preview's surface: its cell is rendered into canvas, the preview's back
    ''' buffer, and the preview is repainted from it.
    ''' </summary>
    Friend Sub Redraw(ByVal canvas As Graphics)
        With PreviewForms.Main
            .RenderCell()
            .Preview.Invalidate()
            .Preview.Update()
        End With
    End Sub
End Module
