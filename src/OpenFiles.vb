Module OpenFiles
    Friend MainHandle As Integer
End Module
