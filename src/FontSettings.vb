Module FontSettings
    Friend ChangeCount As Integer
    Friend Count As Integer
    Friend InitCount As Integer
    Friend LoadCount As Integer
    Friend UpdateCount As Integer
    Friend LastSize As Integer
    Friend Spacing As Integer
    Friend Initialized As Boolean
    Friend IsCustom As Boolean
    Friend IsDirty As Boolean
    Friend NeedsRefresh As Boolean
    Friend Versions As Short()
    Friend FontSizes(50) As Integer
End Module
