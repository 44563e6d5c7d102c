Module GraphicsEngine
    ''' <summary>
    ''' The drawing surface starts as a bitmap of the default canvas size; Graphics2 and Image2
    ''' point at it until a page or preview buffer replaces them.
    ''' </summary>
    Friend Sub Initialize()
        ClipRegionHelpers.Image2 = New Bitmap(ClipRegionHelpers.DefaultCanvasWidth, ClipRegionHelpers.DefaultCanvasHeight)
        GraphicsBuffer.Surface = Graphics.FromImage(ClipRegionHelpers.Image2)
        ClipRegionHelpers.Graphics2 = GraphicsBuffer.Surface
    End Sub
End Module
