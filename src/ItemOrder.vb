Module ItemOrder
    ''' <summary>
    ''' The item shown at a position: the shuffled order when items are shuffled, else the
    ''' position itself.
    ''' </summary>
    Friend Function ItemAt(ByVal order() As Integer, ByVal position As Integer) As Integer
        If ClipRegionHelpers.ShuffleItems Then Return order(position)
        Return position
    End Function
End Module
