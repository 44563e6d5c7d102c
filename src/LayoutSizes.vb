Module LayoutSizes
    Friend BaseSizes(3) As Integer
    Friend IsCustom As Boolean
End Module
