Imports System.Drawing.Drawing2D

Module DrawingSettings
    Friend Const PenWidth As Integer = 2
    Friend SelectedTool As Short
    Friend Const GuideDashStyle As DashStyle = DashStyle.Dot
    Friend Const MinZoom As Integer = 1
    Friend ActiveLayer As Integer
    Friend Const HeaderSize As Integer = 56
    Friend Const HandleSize As Integer = 6
    Friend Const StartAngle As Single = 0.0F
    Friend Const BorderWidth As Integer = 2
    ''' <summary>
    ''' This is a Friend array, so any code can change its elements even though the field is shared.
    ''' </summary>
    Friend MarkerCodes As Single() = New Single() {87.0F, 77.0F, 68.0F, 77.0F, 45.0F, 67.0F, 77.0F, 71.0F, 68.0F}
    Friend ColumnCount As Integer
    Friend FpsMultiplier As Short
End Module
