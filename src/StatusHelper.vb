Module StatusHelper
    ''' <summary>
    ''' The context of the control that has the focus: form name and control name joined by a
    ''' hyphen. Empty when no tracked control has the focus.
    ''' </summary>
    Friend Context As String = ""

    Friend Sub SetContext(ByVal key As String)
        Context = key
        UpdateStatus()
    End Sub

    ''' <summary>
    ''' Puts the context into the program's status text, which the main window's ClearStatus
    ''' empties.
    ''' </summary>
    Friend Sub UpdateStatus()
        StatusFormat.StatusText = Context
    End Sub
End Module
