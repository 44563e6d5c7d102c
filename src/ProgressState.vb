Module ProgressState
    ''' <summary>
    ''' One entry for each resource; Nothing until RecoveryHelpers.InitData(2, ...) creates it.
    ''' </summary>
    Friend Steps As Byte()
End Module
