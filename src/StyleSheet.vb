Module StyleSheet
    ''' <summary>
    ''' The entries of table kind 22, with the pair of ids each is listed under.
    ''' </summary>
    Friend Entries As FontCatalog.CatalogEntry()
End Module
