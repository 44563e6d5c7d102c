Module ReportStore
    ''' <summary>
    ''' The title entered in the summary dialog becomes the document's title.
    ''' </summary>
    Friend Sub SaveTitle(ByVal title As String)
        DocumentInfo.Title = title
    End Sub
End Module
