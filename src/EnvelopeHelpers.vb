Module EnvelopeHelpers
    ''' <summary>
    ''' Sizes the envelope for segments 1 to segmentCount and points 1 to pointCount.
    ''' </summary>
    Friend Sub Allocate(ByRef envelope As ClipRegionHelpers.EnvelopeTable, ByVal segmentCount As Integer, ByVal pointCount As Integer)
        ReDim envelope.Kinds(segmentCount)
        ReDim envelope.StartIndex(segmentCount)
        ReDim envelope.EndIndex(segmentCount)
        ReDim envelope.PointX(pointCount)
        ReDim envelope.PointY(pointCount)
        ReDim envelope.PointStyles(pointCount)
        ReDim envelope.PointFlags(pointCount)
    End Sub
End Module
