Module MenuCommands
    ''' <summary>The play command's id (DispatchCommand runs 47 and 48 as play).</summary>
    Friend Const Play As Integer = 47
End Module
