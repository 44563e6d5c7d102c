Module SlideShow
    ''' <summary>
    ''' Moves on to the next page, as the previous-page step in GUI goes back one.
    ''' </summary>
    Friend Sub AdvanceSlide()
        ConfigurationHelper.GoToPage(CellValue.CurrentPageNumber + 1, True)
    End Sub
End Module
