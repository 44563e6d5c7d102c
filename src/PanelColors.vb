''' <summary>
''' Holder class rather than a module, so Background does not add to the unqualified
''' Background names of the colour modules.
''' </summary>
Friend NotInheritable Class PanelColors
    Friend Shared Background As Color
End Class
