Module ModeSettings
    ''' <summary>
    ''' Indices 41 to 44 are read, one for each of the four toolbars.
    ''' </summary>
    Friend ModeEnabled(44) As Boolean
End Module
