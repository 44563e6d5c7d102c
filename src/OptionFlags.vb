Module OptionFlags
    Friend Values As Boolean()
End Module
