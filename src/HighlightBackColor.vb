Friend NotInheritable Class HighlightBackColor
    Friend Shared Color As Color
    Friend Shared Light As Color
End Class
