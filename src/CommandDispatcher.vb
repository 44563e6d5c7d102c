Module CommandDispatcher
    ''' <summary>
    ''' Runs a command through the viewer's command dispatch, with value as the command's current
    ''' value.
    ''' </summary>
    Friend Sub Execute(ByVal commandId As Integer, ByVal value As Integer)
        CommandState.CurrentValue = value
        CryptoStore.CommandId = commandId
        ViewerUtilities.DispatchCommand()
    End Sub
End Module
