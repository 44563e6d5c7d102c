Module SizeHelpers
    ''' <summary>
    ''' The size of width by height.
    ''' </summary>
    Friend Sub MakeSize(ByVal width As Integer, ByVal height As Integer, ByRef size As Size)
        size = New Size(width, height)
    End Sub
End Module
