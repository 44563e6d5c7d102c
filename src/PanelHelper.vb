Module PanelHelper
    ''' <summary>
    ''' A progress panel is shown only while its countdown runs; this hides it again.
    ''' </summary>
    Friend Sub ResetPanel(ByVal panel As Control)
        panel.Visible = False
    End Sub
End Module
