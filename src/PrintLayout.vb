Module PrintLayout
    Friend ActivePrinterSetup As MainForm2
    Friend CopyCount As Integer
    Friend IsDuplexEnabled As Boolean
    Friend Margin As Integer
    Friend PageScale As Integer
    Friend PrintableArea As Rectangle
    Friend PrinterName As String
    Friend Zoom As Single
End Module
