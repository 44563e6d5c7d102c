Module LineSettings
    ''' <summary>
    ''' The width of line index (ClipRegionHelpers.LineWidths), at least MinLineWidth.
    ''' </summary>
    Friend Sub GetLineWidth(ByVal index As Integer, ByRef width As Integer)
        width = Math.Max(ClipRegionHelpers.MinLineWidth, ClipRegionHelpers.LineWidths(index))
    End Sub
End Module
