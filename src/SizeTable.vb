Module SizeTable
    ''' <summary>
    ''' The tools palette's text size for each zoom step; a single step, the 9 points its designer
    ''' gives the palette's text.
    ''' </summary>
    Friend FontSizes As Single() = {9.0F}
End Module
