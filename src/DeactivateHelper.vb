Module DeactivateHelper
    ''' <summary>
    ''' keep False, as when a form loses activation, the focus or hover moves or a button acts,
    ''' takes the tip away; True (scrolling) leaves it shown.
    ''' </summary>
    Friend Sub SetActive(ByVal keep As Boolean)
        If Not keep Then IconOverlay.Instance.HideIcon()
    End Sub

    ''' <summary>
    ''' The toolbar host hands the focus to its tree after a toolbar took it, so the keys keep
    ''' acting on the tree.
    ''' </summary>
    Friend Sub SetFocusToTreeview(ByVal handOver As Boolean)
        If Not handOver OrElse ProjectInfo.ToolBarHost Is Nothing Then Exit Sub
        If ProjectInfo.ToolBarHost.ContentTree.CanFocus Then ProjectInfo.ToolBarHost.ContentTree.Focus()
    End Sub

    ''' <summary>
    ''' The text of message number; a number without a text gives "".
    ''' </summary>
    Friend Sub GetMessageText(ByVal number As Integer, ByRef text As String)
        text = ""
        If number >= 0 AndAlso number <= MessageTexts.Numbered.GetUpperBound(0) AndAlso MessageTexts.Numbered(number) IsNot Nothing Then text = MessageTexts.Numbered(number)
    End Sub

    ''' <summary>
    ''' Around a page scan: the tip stays while the scan is busy or found an item, and goes once
    ''' neither holds.
    ''' </summary>
    Friend Sub ApplyState(ByVal busy As Boolean, ByVal found As Boolean)
        SetActive(busy OrElse found)
    End Sub
End Module
