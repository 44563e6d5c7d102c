Imports System.Drawing.Drawing2D

Module FileFormatInfo
    Friend Const FormatVersion As Integer = 4
    Friend FormatName As String
    Friend Const FormatFieldCount As Integer = 6
    ''' <summary>
    ''' The trailing slash is part of the tag.
    ''' </summary>
    Friend Const FormatTag As String = "DGL file/"
    Friend Const FormatDashCap As DashCap = DashCap.Round
    Friend FormatColor As Color = Color.FromArgb(255, 255, 160, 255)
    Friend PrevButtonColor As Color
End Module
