Module ThemeSettings
    Friend Const ThemeCount As Integer = 7
    Friend Const ColorCount As Integer = 8
    Friend Const HeaderHeight As Integer = 23
    Friend Const DefaultWidth As Integer = 940
    Friend ThemeColors As Color()
    Friend Version As Integer
    Friend ThemeName As String
    Friend ThemeFolder As String
    Friend DarkColor As Color = Color.FromArgb(255, 32, 32, 32)
    Friend LightColor As Color = Color.FromArgb(255, 184, 184, 184)
    ''' <summary>
    ''' This is a plain string, not a number, so any leading zeros are kept.
    ''' </summary>
    Friend BuildId As String = "3116e50b"
    Friend BackColors As Color()
    Friend SessionFolder As String
End Module
