Module FileDialogs
    ''' <summary>
    ''' Shows the dialog. picked tells whether a file was chosen; only then is path set to it.
    ''' </summary>
    Friend Sub PickFile(ByVal dialog As FileDialog, ByRef picked As Boolean, ByRef path As String)
        picked = dialog.ShowDialog() = DialogResult.OK
        If picked Then path = dialog.FileName
    End Sub
End Module
