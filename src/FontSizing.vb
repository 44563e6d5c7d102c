Module FontSizing
    ''' <summary>
    ''' The font size of a label style (kind 2, RichTextDefaults.Styles) or a text style (kind
    ''' 3, RichTextDefaults.Styles), stored after the font name and flags (FontSize), scaled
    ''' to the display. Other kinds leave fontSize as it is.
    ''' </summary>
    Friend Sub GetFontSize(ByVal styleIndex As Integer, ByVal kind As Integer, ByRef fontSize As Single)
        Select Case kind
            Case 2 : fontSize = RichTextDefaults.Styles(styleIndex).FontSize / ClipRegionHelpers.DisplayScale
            Case 3 : fontSize = RichTextDefaults.Styles(styleIndex).FontSize / ClipRegionHelpers.DisplayScale
        End Select
    End Sub
End Module
