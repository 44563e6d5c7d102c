''' <summary>
''' The tip shown beside the control under the mouse (hover and hit-test in the dialogs and the
''' print window). One tip is shown at a time; HideIcon takes it away.
''' </summary>
Friend NotInheritable Class IconOverlay
    Friend Shared ReadOnly Instance As New IconOverlay

    Private ReadOnly _tip As New ToolTip
    Private _shownOn As Control

    ''' <summary>
    ''' Shows the tip for ctl: its caption, below the control. pictureSet and imageIndex name the
    ''' picture of the form's set (odd for a disabled control); no picture set is loaded, so the
    ''' caption stands for it.
    ''' </summary>
    Friend Sub ShowIcon(ByVal ctl As Control, ByVal mode As Integer, ByVal keep As Boolean, ByVal pictureSet As Integer, ByVal imageIndex As Integer)
        If ctl Is _shownOn Then Exit Sub
        HideIcon()
        If String.IsNullOrEmpty(ctl.Text) OrElse Not ctl.IsHandleCreated Then Exit Sub
        _shownOn = ctl
        _tip.Show(ctl.Text, ctl, 0, ctl.Height + 2)
    End Sub

    Friend Sub HideIcon()
        If _shownOn Is Nothing Then Exit Sub
        If Not _shownOn.IsDisposed Then _tip.Hide(_shownOn)
        _shownOn = Nothing
    End Sub
End Class
