Module PathConstants
    Friend EventsLoaded As Boolean
    Friend IsResolved As Boolean
    Friend RecordCount As Short
    Friend SuppressResize As Boolean
End Module
