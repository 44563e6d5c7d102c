Module PageChange
    Friend IsChanging As Boolean
End Module
