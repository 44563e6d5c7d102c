''' <summary>
''' Shows an entry's title, artist, album and comment, one line each (empty ones left out), at the
''' mouse's x position; ClearEntry hides it.
''' </summary>
Friend Class EntryDetailPanel
    Inherits System.Windows.Forms.Label

    Friend EntryId As Integer
    Friend PageIndex As Integer

    Friend Sub New()
        MyBase.New()
        AutoSize = True
        BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Visible = False
    End Sub

    Friend Sub ShowEntry(ByVal id As Integer, ByVal title As String, ByVal artist As String, ByVal album As String, ByVal comment As String, ByVal style As Integer, ByVal kind As Integer, ByVal mouseX As Integer, ByVal page As Integer)
        Dim lines As New List(Of String)
        For Each part As String In New String() {title, artist, album, comment}
            If part IsNot Nothing AndAlso part.Length > 0 Then lines.Add(part)
        Next
        EntryId = id
        PageIndex = page
        Text = String.Join(Environment.NewLine, lines.ToArray())
        If Parent IsNot Nothing Then
            Left = Math.Max(0, Math.Min(mouseX, Parent.ClientSize.Width - PreferredWidth))
        End If
        Visible = True
        BringToFront()
    End Sub

    Friend Sub ClearEntry(ByVal kind As Integer, ByVal mouseX As Integer, ByVal page As Integer)
        EntryId = 0
        Text = ""
        Visible = False
    End Sub
End Class
