Module SearchState
    Friend IsSearching As Boolean
End Module
