Module ChapterList
    Friend IsFiltered As Boolean
    Friend IsScrolling As Boolean
    Friend SelectedIndex As Integer
End Module
