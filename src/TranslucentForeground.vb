Friend NotInheritable Class TranslucentForeground
    Friend Shared Color As Color
End Class
