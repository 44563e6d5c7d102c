Module PlayerGlobals
    Friend HelpFolder As String
    Friend IsBusy As Boolean
    Friend IsLargeScreen As Boolean
    Friend PlayerVolume As Integer
    Friend SignalFile2 As String
End Module
