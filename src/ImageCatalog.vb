Module ImageCatalog
    ''' <summary>
    ''' The image layer's entries (layer 3), as FontCatalog.Entries holds layer 1's.
    ''' </summary>
    Friend Items As FontCatalog.CatalogEntry()
End Module
