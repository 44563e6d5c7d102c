''' <summary>
''' Three program-wide Boolean flags, each False until some code sets it.
''' </summary>
Module FlagHolder

    Friend Enabled As Boolean
    Friend IsActive As Boolean
    Friend UseColor As Boolean

End Module
