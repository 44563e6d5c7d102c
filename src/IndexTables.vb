''' <summary>
''' One program-wide Integer array that stays Nothing until code allocates it.
''' </summary>
Module IndexTables
    Friend IndexBuffer() As Integer
End Module
