''' <summary>
''' A level control of the mixer: its levels per channel, and Index, the place of its entries in
''' the item tables.
''' </summary>
Friend Class VolumeControl
    Friend ReadOnly Index As Integer
    Friend ReadOnly Levels As New Dictionary(Of Integer, Integer)

    Friend Sub New(ByVal index As Integer)
        Me.Index = index
    End Sub

    Friend Function GetIndex() As Integer
        Return Index
    End Function

    Friend Sub SetLevel(ByVal channel As Integer, ByVal level As Integer)
        Levels(channel) = level
    End Sub
End Class
