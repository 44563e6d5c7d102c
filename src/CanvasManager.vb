Module CanvasManager
    ''' <summary>
    ''' The new canvas becomes the drawing target and the picture shown by display 1 (player A) or
    ''' 2 (player B).
    ''' </summary>
    Friend Sub AttachCanvas(ByVal canvasBitmap As Bitmap, ByVal canvasGraphics As Graphics, ByVal displayIndex As Integer)
        Dim display As PlayerDisplay = ScreenHelper.Display
        If displayIndex = 2 Then display = TimingState.SecondDisplay
        ClipRegionHelpers.Graphics2 = canvasGraphics
        CanvasState.Canvas = canvasGraphics
        display.DisplayPanel.BackgroundImage = canvasBitmap
        display.DisplayPanel.Invalidate()
    End Sub
End Module
