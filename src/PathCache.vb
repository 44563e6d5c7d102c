Module PathCache
    Friend Items As PathItem()

    Friend Structure PathItem
        Friend ParentKind As Integer
        Friend ParentId As Integer
    End Structure
End Module
