Module BorderSettings
    ''' <summary>
    ''' The width of a cell's border, the same for every layer.
    ''' </summary>
    Friend Sub GetBorderWidth(ByVal layer As Integer, ByRef borderWidth As Integer)
        borderWidth = ClipRegionHelpers.BorderWidth
    End Sub
End Module
