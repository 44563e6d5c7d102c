Imports System.Drawing.Drawing2D

Module RegionBlitter
    ''' <summary>
    ''' Copies the part of source inside clip to the screen surface at the same place.
    ''' </summary>
    Friend Sub CopyRegion(ByVal clip As Region, ByVal source As Bitmap)
        Dim savedClip As Region = CanvasState.Surface.Clip
        CanvasState.Surface.SetClip(clip, CombineMode.Replace)
        CanvasState.Surface.DrawImageUnscaled(source, 0, 0)
        CanvasState.Surface.SetClip(savedClip, CombineMode.Replace)
        savedClip.Dispose()
    End Sub
End Module
