Friend NotInheritable Class InvertForeground
    Friend Shared Color As Color
End Class
