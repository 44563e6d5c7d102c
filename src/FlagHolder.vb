Module FlagHolder

    ''' <summary>
    ''' One flag shared by the whole program; it starts False.
    ''' </summary>
    Friend Enabled As Boolean

End Module
