Module HoverHelper
    ''' <summary>
    ''' After the mouse left a control: its tip goes and the status shows the focused control's
    ''' context again.
    ''' </summary>
    Friend Sub Clear()
        IconOverlay.Instance.HideIcon()
        StatusHelper.UpdateStatus()
    End Sub
End Module
