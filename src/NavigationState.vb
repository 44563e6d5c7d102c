Module NavigationState
    Friend CanGoBack As Boolean
    Friend EndRequested As Boolean
End Module
