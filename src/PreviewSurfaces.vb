Module PreviewSurfaces
    ''' <summary>
    ''' Makes the marker and shadow surfaces afresh at the given sizes: the marker is drawn through
    ''' ToolTipDefaults.Canvas into FontStyleTable.MarkerImage, the shadow through
    ''' PreviewSettings2.PreviewGraphics into ShadowLayer.Image. The previous ones are disposed.
    ''' </summary>
    Friend Sub Resize(ByVal markerWidth As Integer, ByVal markerHeight As Integer, ByVal shadowWidth As Integer, ByVal shadowHeight As Integer)
        If ToolTipDefaults.Canvas IsNot Nothing Then ToolTipDefaults.Canvas.Dispose()
        If FontStyleTable.MarkerImage IsNot Nothing Then FontStyleTable.MarkerImage.Dispose()
        If PreviewSettings2.PreviewGraphics IsNot Nothing Then PreviewSettings2.PreviewGraphics.Dispose()
        If ShadowLayer.Image IsNot Nothing Then ShadowLayer.Image.Dispose()
        FontStyleTable.MarkerImage = New Bitmap(markerWidth, markerHeight)
        ToolTipDefaults.Canvas = Graphics.FromImage(FontStyleTable.MarkerImage)
        ShadowLayer.Image = New Bitmap(shadowWidth, shadowHeight)
        PreviewSettings2.PreviewGraphics = Graphics.FromImage(ShadowLayer.Image)
    End Sub
End Module
