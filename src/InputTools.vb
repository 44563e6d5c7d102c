Module InputTools
    ''' <summary>
    ''' Reads where the mouse stands over the viewer's canvas (client coordinates) into
    ''' ClipRegionHelpers.LastMouseX and LastMouseY.
    ''' </summary>
    Friend Sub Poll()
        Dim position As Point = ScreenHelper.ViewerForm.CanvasPanel.PointToClient(Control.MousePosition)
        ClipRegionHelpers.LastMouseX = position.X
        ClipRegionHelpers.LastMouseY = position.Y
    End Sub
End Module
