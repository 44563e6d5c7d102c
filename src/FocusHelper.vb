Module FocusHelper
    ''' <summary>
    ''' The control that last got the focus, as HighlightHelper saw it.
    ''' </summary>
    Friend LastFocused As Control

    ''' <summary>
    ''' After a tracked control lost the focus: its context no longer applies.
    ''' </summary>
    Friend Sub ClearFocus()
        StatusHelper.SetContext("")
    End Sub

    ''' <summary>
    ''' Gives the focus back to the control that last had it, while it can take it.
    ''' </summary>
    Friend Sub RestoreFocus()
        If LastFocused Is Nothing OrElse LastFocused.IsDisposed Then Exit Sub
        If LastFocused.CanFocus Then LastFocused.Focus()
    End Sub
End Module
