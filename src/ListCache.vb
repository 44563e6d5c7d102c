Module ListCache
    Friend Count As Integer
    Friend SavedBottomMargin As Integer
    Friend Entries As TextRenderModule.TextEntry()
    Friend ForeColors As Color()
    Friend IsDirty As Boolean
    Friend IsLoaded As Boolean
    Friend IsPending As Boolean
    Friend IsReady As Boolean
    Friend Items As ListItem()
    Friend ItemHeight As Integer
    Friend Loaded As Boolean
    Friend SearchText As String
    Friend SelectedIndex As Integer
    Friend SingleMode As Boolean
    Friend StepMode As Boolean
    Friend TopIndex As Integer

    Friend Structure ListItem
        Friend ParentKind As Integer
        Friend ParentId As Integer
        Friend PrimaryId As Integer
        Friend SecondaryId As Integer
        Friend Placement As Integer
        Friend FontIndex As Integer
        Friend FontName As String
        Friend Height As Single
        Friend Color As Integer
        Friend BackColor As Color
        Friend ActionKind As Integer
        Friend ActionName As String
        Friend ActionText As String
        Friend ActionFile As String
        Friend ActionFileAlt As String
    End Structure
End Module
