Module ClipboardHelpers
    ''' <summary>
    ''' Puts a saved clipboard content back on the clipboard; Nothing leaves it as it is.
    ''' </summary>
    Friend Sub Restore(ByVal saved As IDataObject)
        If saved Is Nothing Then Exit Sub
        Clipboard.SetDataObject(saved, True)
    End Sub
End Module
