Module RegionTools
    ''' <summary>
    ''' Adds source to target in place; source is left unchanged.
    ''' </summary>
    Friend Sub CombineRegions(ByVal target As Region, ByVal source As Region)
        target.Union(source)
    End Sub
End Module
