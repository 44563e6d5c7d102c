''' <summary>
''' Opens on the page InitialPage, counted from 0.
''' </summary>
Friend Class PreferencesForm

    Friend InitialPage As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub OnFormLoad(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If InitialPage >= 0 AndAlso InitialPage < PagesTabControl.TabCount Then
            PagesTabControl.SelectedIndex = InitialPage
        End If
    End Sub
End Class
