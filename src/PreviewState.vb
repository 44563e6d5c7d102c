Module PreviewState
    ''' <summary>
    ''' True while the main preview window exists and is shown.
    ''' </summary>
    Friend Function IsOpen() As Boolean
        Return PreviewForms.Main IsNot Nothing AndAlso PreviewForms.Main.Visible
    End Function
End Module
