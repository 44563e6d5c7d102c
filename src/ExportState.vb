Module ExportState
    Friend ExportName As String
    Friend Const MaxPages As Integer = 1000
    Friend Const PageMargin As Integer = 2
    ''' <summary>
    ''' The number of slots SessionFile.WriteSlots and ReadSlots write and read, so changing it
    ''' changes the session file layout.
    ''' </summary>
    Friend Const SlotCount As Integer = 8
    Friend Const ColumnGap As Integer = 3
    Friend CurrentPage As Integer
    Friend PageFlags As Boolean()
    Friend Const PageRows As Integer = 6
    Friend Const PageBorder As Integer = 2
    Friend TotalPages As Integer
    Friend PageTitle As String
    Friend CurrentLayer As Integer
    Friend CurrentIndex As Integer
    Friend ImageIndex As Integer
    Friend MarkerIndex As Integer
    Friend PageIndex As Integer
    Friend Position As Integer
    ' The window of command 13 (a plain Form).
    Friend ExportForm As New Form
End Module
