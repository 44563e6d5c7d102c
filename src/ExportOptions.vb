Module ExportOptions
    Friend IsExportEnabled As Boolean
    Friend ExportPanel As Panel
    Friend Const ExportColumns As Integer = 6
    Friend ExportWidths As Integer()
    Friend Const CodePrefix As String = "f05"
    Friend ExportFolder As String
    Friend Const ExportRows As Integer = 5
    Friend IsExporting As Boolean
    Friend ExportIndex As Integer
    Friend ExportTitle As String
    Friend Const ExportMode As Integer = 3
    Friend Const ExportMargin As Integer = 2
    Friend Const ExportQuality As Integer = 85
    Friend ExportFlags As Byte() = New Byte() {1, 0, 1}
    Friend ExportBackColor As Color = Color.FromArgb(255, 255, 255, 128)
    ''' <summary>
    ''' SessionFile saves and restores indices 1 to the item count. Index 0 is never written to the
    ''' session.
    ''' </summary>
    Friend ItemCodes(50) As String
    Friend BottomPanel As Panel
    Friend Host As Form
    Friend CompactPanelSize As Size
    Friend ExportLayer As Integer
    Friend IsDirty As Boolean
    Friend LastBreak As Integer
    Friend Checksums As Integer()
End Module
