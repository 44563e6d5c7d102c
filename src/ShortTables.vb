''' <summary>
''' One program-wide Short array, Nothing until allocated, holding values from -32768 to 32767.
''' </summary>
Module ShortTables
    Friend Values() As Short
End Module
