Module EditState
    Friend IsBusy As Boolean
End Module
