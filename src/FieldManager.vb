Module FieldManager
    ''' <summary>
    ''' Empties and hides the entry fields 1 to FieldCount; the layout shows them again where the
    ''' mode has fields.
    ''' </summary>
    Friend Sub ClearFields()
        For i As Integer = 1 To ClipRegionHelpers.FieldCount
            With TimingState.MainWindow.SectionTextBoxes(i)
                .Text = ""
                .Visible = False
            End With
        Next
    End Sub
End Module
