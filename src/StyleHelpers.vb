Partial Module StyleHelpers
    ''' <summary>
    ''' Copies every array of source into target as a new array, so later edits of target leave
    ''' source unchanged.
    ''' </summary>
    Friend Sub CopyStyles(ByRef target As ChartStyles.SeriesStyleArrays, ByVal source As ChartStyles.SeriesStyleArrays)
        Dim copy As Object = source
        For Each field As Reflection.FieldInfo In GetType(ChartStyles.SeriesStyleArrays).GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
            Dim values As Array = TryCast(field.GetValue(copy), Array)
            If values IsNot Nothing Then field.SetValue(copy, values.Clone())
        Next
        target = CType(copy, ChartStyles.SeriesStyleArrays)
    End Sub

    ''' <summary>
    ''' Loads styles as the current outline (ClipRegionHelpers.DefaultStyles), as
    ''' WindowUtilities.SetCurrentStyles does, with its marker sizes scaled by size and its line widths by
    ''' weight; styles itself is left as it was.
    ''' </summary>
    Friend Sub ApplyStyle(ByVal styles As ChartStyles.SeriesStyleArrays, ByVal size As Single, ByVal weight As Single)
        CopyStyles(ClipRegionHelpers.DefaultStyles, styles)
        With ClipRegionHelpers.DefaultStyles
            If .MarkerSizes IsNot Nothing Then
                For i As Integer = 0 To UBound(.MarkerSizes)
                    .MarkerSizes(i) = CInt(.MarkerSizes(i) * size)
                Next
            End If
            If .LineWidths IsNot Nothing Then
                For i As Integer = 0 To UBound(.LineWidths)
                    .LineWidths(i) = CInt(.LineWidths(i) * weight)
                Next
            End If
        End With
    End Sub
End Module
