Module StatusLine
    ''' <summary>The texts of the status lines 1 and 2.</summary>
    Friend Lines(StatusFormat.StatusLines) As String

    ''' <summary>
    ''' Sets status line line to the non-empty fields joined by StatusFormat.SeparatorText, and
    ''' shows it in the main window's status label when there is one.
    ''' </summary>
    Friend Sub Update(ByVal line As Integer, ByVal title As String, ByVal position As String, ByVal length As String, ByVal summary As String, ByVal rate As String)
        Dim fields() As String = {title, position, length, summary, rate}
        Lines(line) = String.Join(StatusFormat.SeparatorText, fields.Where(Function(f) Not String.IsNullOrEmpty(f)))
        If IndexTable.StatusLabel IsNot Nothing Then IndexTable.StatusLabel.Text = Lines(line)
    End Sub
End Module
