Module StatusFormat
    Friend Const CpoExtension As String = ".cpo"
    ''' <summary>
    ''' The surrounding spaces are part of the separator.
    ''' </summary>
    Friend Const SeparatorText As String = " / "
    Friend ScaleRatio As Single
    Friend ColumnWidths As Integer()
    Friend StatusIndex As Integer
    Friend StatusCount As Integer
    Friend Const BufferSize As Integer = 1024
    Friend Const DashText As String = " - "
    Friend Const MessageCode As Integer = 2061
    Friend Const FieldCount As Integer = 5
    Friend ShowStatus As Boolean
    Friend Const StatusLines As Integer = 2
    Friend Const StatusMode As Integer = 1
    ''' <summary>
    ''' Starts as an empty string rather than Nothing.
    ''' </summary>
    Friend StatusText As String = ""
    Friend StatusWidth As Single = 46.0F
    Friend StatusBackColor As Color = Color.FromArgb(255, 224, 224, 224)
    Friend Amount As Single
    Friend Weight As Single
    Friend Width As Integer
    Friend Idle As Integer
    Friend TickValue As Integer
    Friend HandOverLinks As Boolean
    Friend IsBold As Boolean
    Friend NeedsRedraw As Boolean
    Friend Checksums As Integer()
End Module
