Partial Module CellGeometry
    ''' <summary>
    ''' Paints one object inside clip: its background, then, for a structure (list) object, its
    ''' text. The layer decides the background as in AudioPlayerHelpers.FillBackground.
    ''' </summary>
    Friend Sub DrawCell(ByVal kind As Integer, ByVal index As Integer, ByVal layer As Integer, ByVal clip As Region)
        Dim isUnit, isStructure As Boolean
        ClipRegionHelpers.Graphics2.SetClip(clip, Drawing2D.CombineMode.Replace)
        ExportState.CurrentLayer = layer
        AudioPlayerHelpers.FillBackground(kind, index)
        KindInfo.Classify(kind, isUnit, isStructure)
        If isStructure Then
            DisplayRoutines.DrawCellText(kind, index)
        End If
    End Sub
End Module
