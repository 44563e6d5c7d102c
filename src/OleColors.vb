Module OleColors
    ''' <summary>
    ''' The system colour of a selection's background.
    ''' </summary>
    Friend ReadOnly Sel_Background As Color = SystemColors.Highlight
End Module
