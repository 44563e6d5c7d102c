Friend NotInheritable Class InvertBackground
    Friend Shared Color As Color
End Class
