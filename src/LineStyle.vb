Friend NotInheritable Class LineStyle
    Friend Shared Color As Color
End Class
