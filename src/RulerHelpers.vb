Module RulerHelpers
    ''' <summary>
    ''' Puts the rulers back to their starting state: hidden.
    ''' </summary>
    Friend Sub Reset()
        ClipRegionHelpers.ShowRulers = False
    End Sub
End Module
