Module TextPainter
    ''' <summary>
    ''' Draws text inside bounds on the page graphics in the given font; textHeight returns the
    ''' height the text takes at the bounds' width.
    ''' </summary>
    Friend Sub DrawText(ByVal text As String, ByVal fontName As String, ByVal fontSize As Single, ByVal bold As Boolean, ByVal italic As Boolean, ByVal color As Color, ByVal bounds As Rectangle, ByVal alignment As StringAlignment, ByVal lineAlignment As StringAlignment, ByRef textHeight As Integer)
        Dim style As FontStyle = FontStyle.Regular
        If bold Then style = style Or FontStyle.Bold
        If italic Then style = style Or FontStyle.Italic
        Using textFont As New Font(fontName, fontSize, style), brush As New SolidBrush(color), format As New StringFormat()
            format.Alignment = alignment
            format.LineAlignment = lineAlignment
            ClipRegionHelpers.Graphics2.DrawString(text, textFont, brush, bounds, format)
            textHeight = CInt(Math.Ceiling(ClipRegionHelpers.Graphics2.MeasureString(text, textFont, bounds.Width, format).Height))
        End Using
    End Sub
End Module
