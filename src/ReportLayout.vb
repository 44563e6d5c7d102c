Module ReportLayout
    Friend CurrentRow As Integer
    Friend RowHeights As Single()
    Friend SelectedItem As Integer
End Module
