Module StatusPanel
    ''' <summary>
    ''' Shows the current title, position, length, summary and rate texts on status line line.
    ''' </summary>
    Friend Sub Refresh(ByVal line As Integer)
        StatusLine.Update(line, TitleInfo.Caption, PositionInfo.Text, LengthInfo.Text, ClosingCounter.Summary, RateInfo.Text)
    End Sub
End Module
