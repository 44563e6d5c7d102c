Friend NotInheritable Class SecondForeground
    Friend Shared Color As Color
End Class
