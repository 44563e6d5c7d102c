Module StatusDisplay
    ''' <summary>
    ''' Status line 1 shows the title and the zoom level.
    ''' </summary>
    Friend Sub Update()
        StatusLine.Update(1, TitleInfo.Caption, CStr(ClipRegionHelpers.ZoomLevel), "", "", "")
    End Sub
End Module
