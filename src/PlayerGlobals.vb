Module PlayerGlobals
    Friend HelpFolder As String
    Friend IsBusy As Boolean
    Friend IsLargeScreen As Boolean
    Friend PlayerVolume As Integer
    Friend SessionMarkerFile As String
End Module
