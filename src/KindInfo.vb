Module KindInfo
    ''' <summary>
    ''' Kinds 42, 44, 45 and 46 are catalog units (FontCatalog) and kind 43 is a structure
    ''' (ListCache), as EntryHelpers places them. Every other kind is neither.
    ''' </summary>
    Friend Sub Classify(ByVal kind As Integer, ByRef isUnit As Boolean, ByRef isStructure As Boolean)
        isUnit = (kind = 42 OrElse kind = 44 OrElse kind = 45 OrElse kind = 46)
        isStructure = (kind = 43)
    End Sub
End Module
