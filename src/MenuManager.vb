Module MenuManager
    ''' <summary>
    ''' Puts the menu back to its defaults: closed, with no command shown checked.
    ''' </summary>
    Friend Sub ApplyDefaults()
        MenuState.IsOpen = False
        MenuState.CheckedCommands.Clear()
    End Sub
End Module
