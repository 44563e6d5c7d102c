Module TableSection
    ''' <summary>
    ''' Reads one of the resource file's sections 2 to 6: the id pairs of the tables in which
    ''' TextLayout.IsPairInTable looks pairs up (2 font styles, 3 style sheet, 4 shapes, 5 font
    ''' catalog, 6 list items). An Int32 count, then per entry, 1-based, its primary and secondary
    ''' id (Int32 each).
    ''' </summary>
    Friend Sub Read(ByVal reader As IO.BinaryReader, ByVal section As Integer)
        Dim count As Integer = reader.ReadInt32()
        ' A negative count raises 4008 before any table is sized.
        If count < 0 Then Err.Raise(4008)
        Select Case section
            Case 2 : ReDim Preserve FontStyleTable.FontEntries(count)
            Case 3 : ReDim Preserve StyleSheet.Entries(count)
            Case 4 : ReDim Preserve ShapeFileFormat.Shapes(count)
            Case 5 : ReDim Preserve FontCatalog.Entries(count)
            Case 6 : ReDim Preserve ListCache.Items(count)
        End Select
        For i As Integer = 1 To count
            Dim firstId As Integer = reader.ReadInt32()
            Dim secondId As Integer = reader.ReadInt32()
            Select Case section
                Case 2 : FontStyleTable.FontEntries(i).PrimaryId = firstId : FontStyleTable.FontEntries(i).SecondaryId = secondId
                Case 3 : StyleSheet.Entries(i).PrimaryId = firstId : StyleSheet.Entries(i).SecondaryId = secondId
                Case 4 : ShapeFileFormat.Shapes(i).PrimaryId = firstId : ShapeFileFormat.Shapes(i).SecondaryId = secondId
                Case 5 : FontCatalog.Entries(i).PrimaryId = firstId : FontCatalog.Entries(i).SecondaryId = secondId
                Case 6 : ListCache.Items(i).PrimaryId = firstId : ListCache.Items(i).SecondaryId = secondId
            End Select
        Next
    End Sub
End Module
