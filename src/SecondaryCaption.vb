Module SecondaryCaption
    ''' <summary>
    ''' The primary caption followed by the current page number.
    ''' </summary>
    Friend Function Build() As String
        Return PrimaryCaption.Build() & " - " & PageState.CurrentPage.ToString()
    End Function
End Module
