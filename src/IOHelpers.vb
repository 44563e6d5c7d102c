Module IOHelpers
    Friend Sub ApplyValue(ByRef target As Integer, ByVal value As Integer)
        target = value
    End Sub
End Module
