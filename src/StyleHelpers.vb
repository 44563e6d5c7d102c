Module StyleHelpers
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
End Module
