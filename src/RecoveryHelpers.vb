Module RecoveryHelpers
    ''' <summary>
    ''' Creates the zeroed buffer of the given kind: 1 a block header (the 128 signature bytes
    ''' that start every signed block), 2 one progress step for each of the document's resources.
    ''' </summary>
    Friend Sub InitData(ByVal kind As Integer, ByRef data As Byte())
        If kind = 1 Then data = New Byte(127) {}
        If kind = 2 Then data = New Byte(ResourceState.ResourceCount - 1) {}
    End Sub
End Module
