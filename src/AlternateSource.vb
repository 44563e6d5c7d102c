Module AlternateSource
    ''' <summary>
    ''' The item chosen in the alternate list.
    ''' </summary>
    Friend Function Load() As Integer
        Return ClipRegionHelpers.ActiveItemIndex
    End Function
End Module
