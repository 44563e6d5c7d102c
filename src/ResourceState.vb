Module ResourceState
    Friend ResourceName As String
    Friend Const ResourceCount As Integer = 11
    Friend ResourceIds As Short()
    ''' <summary>
    ''' Holds a single element at index 0.
    ''' </summary>
    Friend ResourceSizes(0) As Integer
End Module
