Module DisplaySettings
    Friend ShowGrid As Boolean
    Friend Const ColumnCount As Integer = 7
    Friend ZoomFactor As Single
    Friend PreviewPanel As Panel
    Friend Const RowCount As Integer = 10
    Friend SelectedIndex As Integer
    Friend Const DibExtension As String = ".dib"
    Friend Const TitleHeight As Integer = 45
    ''' <summary>
    ''' Integer.MinValue has no positive counterpart, so negating this value overflows.
    ''' </summary>
    Friend Const UnsetValue As Integer = Integer.MinValue
    Friend HighlightColor As Color = Color.FromArgb(255, 255, 255, 225)
    Friend VisibleItems(50) As Boolean
    Friend CompactFormSize As Size
    Friend MainLayer As Integer
    Friend RefreshCount As Integer
    Friend UpdateCount As Integer
    Friend ZoomLevel As Single
    Friend TopPanel As Panel
    Friend Window As Form
End Module
