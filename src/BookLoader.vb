Module BookLoader
    ''' <summary>
    ''' Lets the user pick a document and opens it as the start does with command argument 1.
    ''' </summary>
    Friend Sub ShowOpenDialog()
        Using dialog As New System.Windows.Forms.OpenFileDialog
            If dialog.ShowDialog(TimingState.MainWindow) = DialogResult.OK Then
                FileLoader.LoadFile(dialog.FileName)
            End If
        End Using
    End Sub
End Module
