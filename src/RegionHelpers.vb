Module RegionHelpers
    Friend Sub UnionInto(ByRef target As Region, ByVal source As Region)
        target.Union(source)
    End Sub
End Module
