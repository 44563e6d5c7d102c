Module SelectionAnchor
    Friend [End] As Integer
    Friend Start As Integer
End Module
