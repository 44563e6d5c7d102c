Module DefaultSource
    ''' <summary>
    ''' The item the document is on.
    ''' </summary>
    Friend Function Load() As Integer
        Return ClipRegionHelpers.CurrentItem
    End Function
End Module
