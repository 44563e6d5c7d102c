Module ListCache
    Friend Count As Integer
    Friend DefaultZoom As Integer
    Friend ForeColors As Color()
    Friend IsDirty As Boolean
    Friend IsLoaded As Boolean
    Friend IsPending As Boolean
    Friend IsReady As Boolean
    Friend ItemHeight As Integer
    Friend Loaded As Boolean
    Friend SearchText As String
    Friend SelectedIndex As Integer
    Friend SingleMode As Boolean
    Friend StepMode As Boolean
    Friend TopIndex As Integer
End Module
