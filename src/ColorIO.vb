Module ColorIO
    ''' <summary>
    ''' A colour is stored as its Int32 ARGB value.
    ''' </summary>
    Friend Sub ReadColor(ByVal reader As System.IO.BinaryReader, ByRef value As Color)
        value = Color.FromArgb(reader.ReadInt32())
    End Sub

    ''' <summary>
    ''' Gives the viewer and its canvas the theme's background colour.
    ''' </summary>
    Friend Sub ApplyColors()
        MainForms.Viewer.BackColor = ThemeColors.Background
        MainForms.Viewer.CanvasPanel.BackColor = ThemeColors.Background
    End Sub
End Module
