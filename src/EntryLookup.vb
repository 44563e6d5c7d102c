Module EntryLookup
    ''' <summary>
    ''' The value of the entry of this kind and index, or -1 when there is none.
    ''' </summary>
    Friend Sub GetValue(ByVal kind As Integer, ByVal index As Integer, ByRef value As Integer)
        Dim position As Integer
        EntryHelpers.FindEntry(kind, index, position)
        If position = -1 Then
            value = -1
        Else
            value = ClipRegionHelpers.EntryValues(position)
        End If
    End Sub
End Module
