Module NavigationRequests
    ''' <summary>
    ''' Posts a tree-node request as command 20 and runs it through the viewer's command dispatch.
    ''' </summary>
    Friend Sub Navigate(ByVal nodeText As String, ByVal nodeLevel As Integer, ByVal nodeKey As String)
        NodeTextInfo.Text = nodeText
        NodeLevelInfo.Level = nodeLevel
        NodeRequest.Key = nodeKey
        CryptoStore.CommandId = 20
        ViewerUtilities.DispatchCommand()
    End Sub
End Module
