Module ZoomFormatting
    ''' <summary>
    ''' At most two decimals: 2.5 gives "2.5", 1.125 gives "1.13", 4 gives "4".
    ''' </summary>
    Friend Function FormatZoom(ByVal zoom As Single) As String
        Return zoom.ToString("0.##")
    End Function
End Module
